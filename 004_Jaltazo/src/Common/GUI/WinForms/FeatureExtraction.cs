using System.Windows.Forms;

namespace Jaltazo.Common.WinForms
{
    /// <summary>
    /// The feature extraction settings window that the plug-in keeps one of, asks whether it is open and
    /// closes with the others (FormExtensions).
    /// </summary>
    public class FeatureExtraction : Form
    {
        public FeatureExtraction()
        {
            this.Text = "Feature Extraction";
            this.FormBorderStyle = FormBorderStyle.FixedToolWindow;
            this.ShowInTaskbar = false;
        }
    }
}
