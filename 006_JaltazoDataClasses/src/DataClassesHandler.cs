/*
 * Hosts one shared data-classes list, either in its own modeless window or as a bare user control,
 * for a caller that passes one-byte flags and a native window handle. Show stores the owner and
 * calls Create, which builds the window or control only when none is usable and otherwise just
 * repopulates it from the file. A newly built list gets the locale and display flags, is loaded
 * from the deserialized groups, and has its list and clipping events attached to this handler.
 * SetEditModal and SetBBVisible affect only a control built after they are called, because Create
 * reads their fields only while building. The other public methods forward to the control and do
 * nothing until it exists.
 */
namespace Jaltazo.DataClasses
{
    using global::System;
    using global::System.Windows;
    using global::System.Runtime.InteropServices;
    using global::Jaltazo.Common;
    using global::Jaltazo.Common.Log;
    using global::Jaltazo.Common.GUI.DataClasses;
    using global::Jaltazo.Common.Serializers;
    using global::Jaltazo.Common.Generics;
    using global::Jaltazo.Common.WinForms;
    using global::Jaltazo.Common.Data;
    using Localization = global::Jaltazo.Common.Localization;

    public partial class DataClassesHandler : SingletonBase<DataClassesHandler>, IDisposable
    {
        /// <summary>
        /// Starts as true in the constructor and is copied into the list only when a new control is
        /// built.
        /// </summary>
        private bool isBBVisible;
        private bool isEditModal;
        private IntPtr _owner ;
        private DataClassesWindow dataClassesWindow;
        private DataClassesUserControl dataClassesUserControl;

        /// <summary>
        /// MarshalAs U1 marshals the flag as a single byte for native callers; an existing control
        /// keeps its old setting.
        /// </summary>
        public void SetEditModal([MarshalAs(UnmanagedType.U1)] Boolean editModal)
        {
            isEditModal = editModal;
        }

        public void SetBBVisible([MarshalAs(UnmanagedType.U1)] Boolean visible)
        {
            isBBVisible = visible ;
        }

        /// <summary>
        /// With createWiondw false the control is built without a window and is reached through
        /// DataClassesWindow.DataClassesUserControlStatic. When the window already exists, Show
        /// repopulates it and calls ShowModeless on it again.
        /// </summary>
        public void Show(string file, IntPtr owner, Int32 locale, [MarshalAs(UnmanagedType.U1)] Boolean createWiondw)
        {
            _owner = owner ;
            Create(file, locale, createWiondw) ;
            // The null check covers a Create that failed and reset the window.
            if (createWiondw && dataClassesWindow != null)
            {
                dataClassesWindow.ShowModeless(owner) ;
            }
        }
        
        public void Close()
        {
            if (dataClassesWindow != null)
            {
                dataClassesWindow.CloseForm() ;
            }
        }

        public void UpdateColor(int type)
        {
            if (dataClassesUserControl != null)
            {
                dataClassesUserControl.ClippingList.UpdateColor(type) ;
            }
        }

        public void Update(string file) 
        {
            if (dataClassesUserControl != null) 
            {
                var serializer = new Serializer() ;
                // The deserialized object is cast to DataGroupsCollection, so a file holding
                // another type throws here; only calls coming through Create have that exception
                // caught and logged.
                dataClassesUserControl.DataClassList.Populate((DataGroupsCollection)serializer.DeSerializeObject(file), false) ;  
            }  
        }

        public void ClearPointCounts() 
        {
            if (dataClassesUserControl != null) 
            {
                // Empties the per-class counts so a fresh set can be reported through
                // UpdatePointCount.
                dataClassesUserControl.DataClassList.PointBarDictionary.Clear() ;
            }
        }

        public void UpdatePointCount(int classId, double count) 
        {
            if (dataClassesUserControl != null) 
            {
                // Each call adds one entry keyed by class id, and Redraw repaints the list once a
                // set of counts is in.
                dataClassesUserControl.DataClassList.PointBarDictionary.Add(classId, count) ;
            }
        }

        public void Redraw() 
        {
            if (dataClassesUserControl != null) 
            {
                dataClassesUserControl.DataClassList.Refresh() ;                
            }
        }

        public void SetInFilter([MarshalAs(UnmanagedType.U1)] Boolean inFilter)
        {
            if (dataClassesUserControl != null)
            {
                dataClassesUserControl.DataClassList.InFilter = inFilter ;
            }
        }

        /// <summary>
        /// The constructor is private, so the instance comes through SingletonBase; the boundary
        /// box starts visible unless SetBBVisible says otherwise.
        /// </summary>
        DataClassesHandler() 
        {
            isBBVisible = true ;
        }

        private void Cleanup()
        {
        }

        private void Create(string file, int locale, [MarshalAs(UnmanagedType.U1)] Boolean createWiondw)
        {
            // Marks that this call created the control, so the catch discards only a half-built
            // one and leaves a working one in place.
            bool building = false;
            try 
            {
                if (createWiondw) 
                {
                    // A disposed window is rebuilt. A live one is only repopulated, and its setup
                    // and event wiring are skipped.
                    if (dataClassesWindow != null && !dataClassesWindow.IsDisposed()) 
                    {
                        Update(file) ;
                        return ;
                    } 
                    else
                    { 
                        building = true ;
                        dataClassesWindow = new DataClassesWindow() ;
                        dataClassesUserControl = dataClassesWindow.DataClassesUserControl ;
                        dataClassesWindow.Closed += DataClassList_Closed ;
                    }
                }
                else 
                {
                    if (dataClassesUserControl != null) 
                    {
                        Update(file) ;
                        return ;
                    } 
                    else 
                    {
                        building = true ;
                        // Control-only mode publishes the new control through a static on
                        // DataClassesWindow and keeps it here as well.
                        DataClassesWindow.DataClassesUserControlStatic = new DataClassesUserControl() ;
                        dataClassesUserControl = DataClassesWindow.DataClassesUserControlStatic ;       
                    }
                }
                // The locale is set on the shared Localization instance and only when a control is
                // built, not on later updates.
                Localization.Instance.Locale = locale ;
                dataClassesUserControl.DataClassList.IsToolBoxVisible = true ;
                dataClassesUserControl.DataClassList.IsColorsVisible = false ;
                dataClassesUserControl.DataClassList.IsClassAcitavationAvailable = false ;
                dataClassesUserControl.DataClassList.Is3DAvailable = false ;
                dataClassesUserControl.DataClassList.IsExportAvailable  = false ;
                dataClassesUserControl.DataClassList.IsBBVisible = isBBVisible ;
                dataClassesUserControl.DataClassList.IsEditModal = isEditModal ;
                // Events are attached after this first load, so anything the load raises reaches
                // none of these handlers.
                Update(file) ;
                // Every reuse path returns before this point, so each built control gets its
                // handlers attached once.
                dataClassesUserControl.DataClassList.DataUpdated += DataClassList_DataUpdated;
                dataClassesUserControl.DataClassList.ClassActivated += DataClassList_OnZoom ;
                dataClassesUserControl.DataClassList.OnFullGrouping += DataClassList_OnGroupFull ;
                dataClassesUserControl.DataClassList.OnInsideGrouping += DataClassList_OnGroupInside ;
                dataClassesUserControl.DataClassList.OnBBSizeChanged += DataClassList_OnBBSizeChanged ;
                dataClassesUserControl.ClippingList.OnActivate += ClippingsList_OnActivate;
                dataClassesUserControl.ClippingList.OnForceShow += ClippingsList_OnForceShow;
                dataClassesUserControl.ClippingList.OnDelete += ClippingsList_OnDelete;
                dataClassesUserControl.ClippingList.OnRenamed += ClippingsList_OnRenamed;
                dataClassesUserControl.ClippingList.OnCommand += ClippingsList_OnCommand;

            }
            catch (Exception exception)
            {
                // Failures are only logged and not rethrown, so the host gets no error; a control
                // that was being built is dropped so the next call builds it again.
                if (building)
                {
                    if (createWiondw)
                    {
                        // The window is cleared only in window mode, so a failure in control-only
                        // mode leaves an existing window alone.
                        dataClassesWindow = null ;
                    }
                    dataClassesUserControl = null ;
                }
                ExceptionLogger.Instance.Log(exception.ToString());
                if (exception.InnerException != null)
                {
                    ExceptionLogger.Instance.Log(exception.InnerException.ToString());
                }
            }
        }
        
        #region IDisposable Members

        public sealed override void Dispose() 
        {
            Dispose(true) ;
            GC.SuppressFinalize(this) ;
        }

        /// <summary>
        /// disposing is true when called from Dispose(), and only then does Cleanup run.
        /// </summary>
        protected virtual void Dispose([MarshalAs(UnmanagedType.U1)] Boolean disposing) 
        {
            if (disposing) 
            {
                this.Cleanup() ;
            }
        }

        #endregion
    }
}
