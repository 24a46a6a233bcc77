using System.Windows.Forms;

namespace Jaltazo.Common.WinForms
{
    /// <summary>
    /// The colouring settings window that the plug-in keeps one of, asks whether it is open and
    /// closes with the others (FormExtensions).
    /// </summary>
    public class ColorSettings : Form
    {
        public ColorSettings()
        {
            this.Text = "Coloring Settings";
            this.FormBorderStyle = FormBorderStyle.FixedToolWindow;
            this.ShowInTaskbar = false;
        }
    }
}
