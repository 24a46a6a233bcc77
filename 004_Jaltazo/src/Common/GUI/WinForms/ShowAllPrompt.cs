using System.Drawing;
using System.Windows.Forms;

namespace Jaltazo.Common.GUI.WinForms
{
    /// <summary>
    /// Asks what the status toggle is to show: OK for all points, Yes for the points of the
    /// selected scan data only, Cancel for nothing.
    /// </summary>
    public class ShowAllPrompt : Form
    {
        public ShowAllPrompt()
        {
            Text = "Show points";
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MinimizeBox = MaximizeBox = false;
            StartPosition = FormStartPosition.CenterParent;
            ClientSize = new Size(330, 90);
            Label label = new Label { Text = "Which points are to be shown?", Location = new Point(12, 12), AutoSize = true };
            Button all = new Button { Text = "All points", DialogResult = DialogResult.OK, Location = new Point(12, 50), Size = new Size(95, 27) };
            Button selected = new Button { Text = "Selected data", DialogResult = DialogResult.Yes, Location = new Point(117, 50), Size = new Size(95, 27) };
            Button cancel = new Button { Text = "Cancel", DialogResult = DialogResult.Cancel, Location = new Point(222, 50), Size = new Size(95, 27) };
            Controls.AddRange(new Control[] { label, all, selected, cancel });
            AcceptButton = all;
            CancelButton = cancel;
        }
    }
}
