/*
 * A fixed-size confirmation panel with one question and two buttons. OK raises Done(true) and
 * Cancel raises Done(false). Nothing else is stored, so the host learns the answer only through
 * this event.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using Jaltazo.Common.Events;

namespace Jaltazo.Common.GUI.WinForms
{
    /// <summary>
    /// The quality-check confirmation hosted by QCWindow: Done(true) when accepted,
    /// Done(false) when cancelled.
    /// </summary>
    public class QC : UserControl
    {
        /// <summary>
        /// With no subscriber attached, a click has no effect.
        /// </summary>
        public event SimpleBoolEvent Done;

        public QC()
        {
            Size = new Size(300, 80);
            Label label = new Label { Text = "Run the quality check?", Location = new Point(12, 12), AutoSize = true };
            Button ok = new Button { Text = "OK", Location = new Point(110, 45), Size = new Size(85, 27) };
            Button cancel = new Button { Text = "Cancel", Location = new Point(205, 45), Size = new Size(85, 27) };
            ok.Click += (object s, EventArgs a) => Done?.Invoke(true);
            cancel.Click += (object s, EventArgs a) => Done?.Invoke(false);
            Controls.AddRange(new Control[] { label, ok, cancel });
        }
    }
}
