/*
 * Hosts the data classes view in a WPF window, taking its title from localized string 969 and the
 * application icon once InitializeComponent has loaded the XAML.
 */
using System.Windows;

namespace Jaltazo.Common.GUI.DataClasses
{
    /// <summary>
    /// Interaktionslogik für DataClassesWindow.xaml
    /// </summary>
    public partial class DataClassesWindow : Window
    {
        public static DataClassesUserControl DataClassesUserControlStatic;

        public DataClassesWindow()
        {
            InitializeComponent();
            Title = Generics.SingletonBase<Localization>.Instance.GetString(969);

            this.Icon = Jaltazo.Common.Util.GetCurrentIcon();
        }
    }
}
