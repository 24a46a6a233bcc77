using System;
using Jaltazo.Common.GUI.WinForms;

namespace Jaltazo.DataClasses
{
    /// <summary>
    /// Under Mono the handler class of Jaltazo.DataClasses.dll does not load (it has fields of the
    /// WPF window and user control). The tests compile its handlers' own file into this copy of
    /// the class, which has no WPF fields, and wire them here with the lines Create uses, on the
    /// two lists the user control holds.
    /// </summary>
    public partial class DataClassesHandler
    {
        public void Wire(DataClassListControl dataClassList, ClippingBoxListControl clippingList)
        {
            dataClassList.DataUpdated += DataClassList_DataUpdated;
            dataClassList.ClassActivated += DataClassList_OnZoom ;
            dataClassList.OnFullGrouping += DataClassList_OnGroupFull ;
            dataClassList.OnInsideGrouping += DataClassList_OnGroupInside ;
            dataClassList.OnBBSizeChanged += DataClassList_OnBBSizeChanged ;
            clippingList.OnActivate += ClippingsList_OnActivate;
            clippingList.OnForceShow += ClippingsList_OnForceShow;
            clippingList.OnDelete += ClippingsList_OnDelete;
            clippingList.OnRenamed += ClippingsList_OnRenamed;
            clippingList.OnCommand += ClippingsList_OnCommand;
        }

        /// <summary>
        /// What the window's Closed event calls (a WPF window can't be made here).
        /// </summary>
        public void WindowClosed(object window)
        {
            DataClassList_Closed(window, EventArgs.Empty);
        }
    }
}
