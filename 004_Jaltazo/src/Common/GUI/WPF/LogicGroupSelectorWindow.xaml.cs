/*
 * Wraps a logic group selector in a window. The caller assigns LogicClasses, shows the window and,
 * once it closes, reads Success and Value. Value holds the selector's GroupId only after a
 * successful selection and stays null otherwise.
 */
using System.Text;
using System.Windows;
using System.Windows.Controls;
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
    /// Interaction logic for LogicGroupSelectorWindow.xaml
    /// </summary>
    public partial class LogicGroupSelectorWindow : Window
    {
        public bool Success { get; set; }
        public int? Value { get; set; }

        /// <summary>
        /// Write-only: passes the list straight to selector, so it has to be set after
        /// construction, once InitializeComponent has created selector.
        /// </summary>
        public LogicClassListControl LogicClasses
        {
            set
            {
                this.selector.LogicClasses = value;
            }
        }

        public LogicGroupSelectorWindow()
        {
            Value = null;
            InitializeComponent();
            this.Title = Localization.Instance.GetString(494);
            selector.SelectionDone += this.Selector_SelectionDone;
            Success = false;
        }

        private void Selector_SelectionDone(bool param)
        {
            this.Success = param;
            if (Success)
            {
                this.Value = this.selector.GroupId;
            }
            Close();
        }

        private void Rename_RenameDone(object sender, bool success)
        {
        }
    }
}
