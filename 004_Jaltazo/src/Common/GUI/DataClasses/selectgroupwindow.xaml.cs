/*
 * Shows a group picker for a data groups collection and stores the choice in SelectedGroup, which
 * the caller reads after the window closes. The picker's SelectionDone event passes a group name,
 * or null for no choice.
 */
using System.Windows;
using System.Windows.Forms;
using Jaltazo.Common.Data;
using Jaltazo.Common.GUI.WinForms;
using Jaltazo.Common.Generics;

namespace Jaltazo.Common.GUI.DataClasses
{
    /// <summary>
    /// Interaktionslogik für SelectGroupWindow.xaml
    /// </summary>
    public partial class SelectGroupWindow : Window
    {
        private DataGroupsCollection groups;
        public DataGroup SelectedGroup { get; set; }

        public SelectGroupWindow(DataGroupsCollection groups)
        {
            this.groups = groups;

            InitializeComponent();
            this.Icon = Jaltazo.Common.Util.GetCurrentIcon();
            selectGroup.Groups = groups.Groups;
            selectGroup.SelectionDone += SelectGroup_SelectionDone;

            Title = Generics.SingletonBase<Localization>.Instance.GetString(970);
        }

        private void SelectGroup_SelectionDone(object sender, string e)
        {
            // A null name leaves SelectedGroup null. For another name, when GetGroup returns null,
            // the group is added and the collection serialized so it persists.
            switch (e)
            {
                case null:
                    SelectedGroup = null;
                    break;
                default:
                    SelectedGroup = groups.GetGroup(e);
                    if (SelectedGroup == null)
                    {
                        SelectedGroup = groups.AddGroup(e);
                        groups.Serialize();
                    }
                    break;
            }
            Close();
        }
    }
}
