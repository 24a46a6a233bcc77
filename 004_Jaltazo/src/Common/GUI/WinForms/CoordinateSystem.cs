using System.Windows.Forms;

namespace Jaltazo.Common.WinForms
{
    /// <summary>
    /// The coordinate system settings window that the plug-in keeps one of, asks whether it is open and
    /// closes with the others (FormExtensions).
    /// </summary>
    public class CoordinateSystem : Form
    {
        public CoordinateSystem()
        {
            this.Text = "Coordinate System";
            this.FormBorderStyle = FormBorderStyle.FixedToolWindow;
            this.ShowInTaskbar = false;
        }
    }
}
