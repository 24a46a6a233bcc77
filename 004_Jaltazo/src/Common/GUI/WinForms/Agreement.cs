using System;
using System.Windows.Forms;

namespace Jaltazo.Common.WinForms
{
    /// <summary>
    /// Asks the user once to accept the terms of use. The answer is kept under the product root
    /// in HKEY_CURRENT_USER (Agreement, with AgreementTime); once accepted, the form disposes of
    /// itself when made, so that the caller shows nothing.
    /// </summary>
    public class Agreement : Form
    {
        public Agreement()
        {
            if (IsAccepted())
            {
                this.Dispose();
                return;
            }

            this.Text = Const.Product;
            this.FormBorderStyle = FormBorderStyle.FixedDialog;
            this.StartPosition = FormStartPosition.CenterScreen;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.ClientSize = new System.Drawing.Size(360, 120);

            var label = new Label
            {
                Text = "Please accept the terms of use of " + Const.Product + " to go on.",
                Left = 12,
                Top = 12,
                Width = 336,
                Height = 48
            };
            var accept = new Button { Text = "Accept", Left = 192, Top = 80, DialogResult = DialogResult.OK };
            var decline = new Button { Text = "Decline", Left = 276, Top = 80, DialogResult = DialogResult.Cancel };
            accept.Click += Accept_Click;

            this.Controls.Add(label);
            this.Controls.Add(accept);
            this.Controls.Add(decline);
            this.AcceptButton = accept;
            this.CancelButton = decline;
        }

        private static bool IsAccepted()
        {
            return Registry.GetChoise(Const.RegistryRoot, Const.AgreementString) == bool.TrueString;
        }

        private void Accept_Click(object sender, EventArgs e)
        {
            Registry.SetChoise(Const.RegistryRoot, Const.AgreementString, bool.TrueString);
            Registry.SetChoise(Const.RegistryRoot, Const.AgreementTimeString, DateTime.Now.ToString("o"));
        }
    }
}
