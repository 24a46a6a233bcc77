namespace Jaltazo.DataClasses
{
    using global::System;
    using global::System.Collections.Generic;
    using global::Jaltazo.Common.Data.Events;
    using global::Jaltazo.Common.Generics;

    /// <summary>
    /// The panel's events, each handed on to the host's native half with its values.
    /// </summary>
    public partial class DataClassesHandler
    {
        private void DataClassList_Closed(object sender, EventArgs e)
        {
            SingletonBase<NativeAPI>.Instance.DataClassesClosed();
        }

        private void DataClassList_DataUpdated(object sender, DataListUpdatedEventArgs e)
        {
            SingletonBase<NativeAPI>.Instance.DataClassesUpdated(e.VisibleChange ? 1 : 0, e.BBChange ? 1 : 0);
        }

        private void DataClassList_OnZoom(object sender, DataListActivateEventArgs e)
        {
            SingletonBase<NativeAPI>.Instance.DataClassesZoom(e.ID, e.Activate ? 1 : 0, e.ForBrowser ? 1 : 0);
        }

        private void DataClassList_OnGroupFull(object sender, List<int> ids)
        {
            SingletonBase<NativeAPI>.Instance.DataClassesGroupFull(ids);
        }

        private void DataClassList_OnGroupInside(object sender, List<int> ids)
        {
            SingletonBase<NativeAPI>.Instance.DataClassesGroupInside(ids);
        }

        private void DataClassList_OnBBSizeChanged(object sender, EventArgs e)
        {
            SingletonBase<NativeAPI>.Instance.DataClassesBBSizeChanged();
        }

        /// <summary>
        /// The clipping list sends (id, name); an empty id ends the active clipping box.
        /// </summary>
        private void ClippingsList_OnActivate((string property, object value) data)
        {
            SingletonBase<NativeAPI>.Instance.ClippingActivate(data.property, (string)data.value);
        }

        /// <summary>
        /// (id, doSave): the id is empty when every point is to be shown.
        /// </summary>
        private void ClippingsList_OnForceShow((string property, object value) data)
        {
            SingletonBase<NativeAPI>.Instance.ClippingForceShow(data.property, (bool)data.value);
        }

        private void ClippingsList_OnDelete((string property, object value) data)
        {
            SingletonBase<NativeAPI>.Instance.ClippingDelete(data.property);
        }

        private void ClippingsList_OnRenamed((string property, object value) data)
        {
            SingletonBase<NativeAPI>.Instance.ClippingRenamed(data.property, (string)data.value);
        }

        /// <summary>
        /// The command is a ClippingBoxListControl.Commands value.
        /// </summary>
        private void ClippingsList_OnCommand(int command)
        {
            SingletonBase<NativeAPI>.Instance.ClippingCommand(command);
        }
    }
}
