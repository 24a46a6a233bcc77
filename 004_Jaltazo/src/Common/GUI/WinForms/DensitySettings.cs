using System.Windows.Forms;

namespace Jaltazo.Common.WinForms
{
    /// <summary>
    /// The density settings window that the plug-in keeps one of, asks whether it is open and
    /// closes with the others (FormExtensions).
    /// </summary>
    public class DensitySettings : Form
    {
        public DensitySettings()
        {
            this.Text = "Density Settings";
            this.FormBorderStyle = FormBorderStyle.FixedToolWindow;
            this.ShowInTaskbar = false;
        }
    }
}
