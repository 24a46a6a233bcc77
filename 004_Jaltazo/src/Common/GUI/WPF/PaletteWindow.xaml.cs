/*
 * Palette window that hosts a ClassesUserControl, titled with localized text 969 and using the
 * current application icon.
 */
using System.Text;
using System.Windows;
using System.Windows.Controls;
using Jaltazo.Common.Properties;
using System.Windows.Interop;
using System.Windows.Forms.Integration;
using Jaltazo.Common.GUI.WinForms;
using Jaltazo.Common.Events;
using Jaltazo.Common.Win32;
using Jaltazo.Common.Data;
using Jaltazo.Common.Logic;
using System.Windows.Controls.Primitives;
using System.Windows.Media.Animation;

namespace Jaltazo.Common.GUI.WPF
{
    /// <summary>
    /// Interaction logic for PaletteWindow.xaml
    /// </summary>
    public partial class PaletteWindow : Window
    {
        public static ClassesUserControl ClassesUserControlStatic;
        public PaletteWindow()
        {
            InitializeComponent();
            this.Title = Localization.Instance.GetString(969);
            this.Icon = Util.GetCurrentIcon();
            // Has to follow InitializeComponent, which creates the hosted control; that control's
            // Owner setter passes this window on to its class lists.
            this.ClassesUserControl.Owner = this;
        }
    }
}
