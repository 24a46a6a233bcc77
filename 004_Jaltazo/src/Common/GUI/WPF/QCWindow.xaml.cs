/*
 * Dialog around a QC control. It closes when the control raises Done, recording the reported
 * result in Success. Pressing Escape also closes it and leaves Success at its initial false.
 */
using System.Text;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using Jaltazo.Common.Properties;
using System.Windows.Interop;
using System.Windows.Forms.Integration;
using Jaltazo.Common.GUI.WinForms;
using Jaltazo.Common.Events;
using Jaltazo.Common.Data;
using Jaltazo.Common.Logic;
using Jaltazo.Common.Win32;

namespace Jaltazo.Common.GUI.WPF
{
    /// <summary>
    /// Interaction logic for QCWindow.xaml
    /// </summary>
    public partial class QCWindow : Window
    {
        public bool Success { get; set; }
        public QCWindow()
        {
            InitializeComponent();
            Title = Localization.Instance.GetString(1157);
            qc.Done += Qc_Done;
            Success = false;
            // PreviewKeyDown tunnels from the window downward, so Escape reaches this handler
            // before any child control can handle it.
            PreviewKeyDown += HandleEsc;
        }

        private void Qc_Done(bool success)
        {
            this.Success = success;
            Close();
        }

        private void HandleEsc(object sender, System.Windows.Input.KeyEventArgs e)
        {
            if (e.Key == System.Windows.Input.Key.Escape)
            {
                Close();
            }
        }
    }
}
