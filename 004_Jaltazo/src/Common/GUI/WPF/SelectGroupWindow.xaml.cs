/*
 * Lets the user pick a data group by name and exposes the result as SelectedGroup after the window
 * closes; a null name leaves SelectedGroup null.
 */
using System.Windows;
using Jaltazo.Common.Data;
using Jaltazo.Common.GUI.WinForms;

namespace Jaltazo.Common.GUI.WPF
{
    /// <summary>
    /// Interaction logic for SelectGroupWindow.xaml
    /// </summary>
    public partial class SelectGroupWindow : Window
    {
        private DataGroupsCollection groups;

        public DataGroup SelectedGroup { get; set; }
        public SelectGroupWindow(DataGroupsCollection groups)
        {
            this.groups = groups;
            InitializeComponent();

            Icon = Util.GetCurrentIcon();
            this.selectGroup.Groups = groups.Groups;
            this.selectGroup.SelectionDone += this.SelectGroup_SelectionDone;
            this.Title = Localization.Instance.GetString(970);


        }

        /// <summary>
        /// A name with no matching group creates one through AddGroup and saves the collection with
        /// Serialize before closing, so a new group is both returned and persisted. An existing
        /// group is returned without saving.
        /// </summary>
        private void SelectGroup_SelectionDone(object sender, string e)
        {
            if (e == null)
            {
                this.SelectedGroup = null;
                Close();
                return;
            }

            SelectedGroup = groups.GetGroup(e);

            if (SelectedGroup == null)
            {
                SelectedGroup = groups.AddGroup(e);
                groups.Serialize();
                Close();
                return;
            }

            Close();
        }
    }
}
