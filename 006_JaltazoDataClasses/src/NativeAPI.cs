/*
 * Binds the event handlers exported by the already-loaded native host module to managed delegates
 * once, when the singleton is first built, and gives the panel's handlers typed calls into them.
 * The constructor finds the module under one file name, else a second. It then resolves each
 * export by name and wraps its address as a delegate. Simple events are public delegate fields
 * called directly. Group and clipping events go through wrapper methods that turn id lists into an
 * array with its count and strings into BSTRs with their lengths. A failure while binding is
 * logged, and the instance is still created.
 */
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using Jaltazo.Common.Generics;
using Jaltazo.Common.Log;
using Jaltazo.Common.Win32;

namespace Jaltazo.DataClasses
{
    /// <summary>
    /// The host's native half as the data-classes panel reaches it: the exports that take the
    /// panel's events, found in the loaded module through GetProcAddress and turned into delegates
    /// with Marshal.GetDelegateForFunctionPointer, as the plug-in binds its other native calls.
    /// Strings go as BSTR with their length in characters, flags as int, id lists as an int array
    /// with its count.
    /// </summary>
    public sealed class NativeAPI : SingletonBase<NativeAPI>
    {
        #region unmanaged calls
        public delegate void DataClassesClosedInvoker();

        public delegate void DataClassesUpdatedInvoker(int visibleChange, int bbChange);

        public delegate void DataClassesZoomInvoker(int id, int activate, int forBrowser);

        /// <summary>
        /// Private because callers go through DataClassesGroupFull and DataClassesGroupInside,
        /// which take the count from the list so it always matches the array.
        /// </summary>
        private delegate void DataClassesGroupInvoker(int[] ids, int count);

        private DataClassesGroupInvoker DataClassesGroupFullInternal;

        private DataClassesGroupInvoker DataClassesGroupInsideInternal;

        public delegate void DataClassesBBSizeChangedInvoker();

        /// <summary>
        /// Id and name go as BSTR pointers, each with its length in UTF-16 characters from
        /// string.Length; for example "box1" sends 4.
        /// </summary>
        private delegate void ClippingActivateInvoker(IntPtr id, int idlen, IntPtr name, int namelen);

        private ClippingActivateInvoker ClippingActivateInternal;

        /// <summary>
        /// doSave is sent as 1 or 0.
        /// </summary>
        private delegate void ClippingForceShowInvoker(IntPtr id, int idlen, int doSave);

        private ClippingForceShowInvoker ClippingForceShowInternal;

        /// <summary>
        /// Only the id is sent, with its length in characters.
        /// </summary>
        private delegate void ClippingDeleteInvoker(IntPtr id, int idlen);

        private ClippingDeleteInvoker ClippingDeleteInternal;

        private delegate void ClippingRenamedInvoker(IntPtr id, int idlen, IntPtr name, int namelen);

        private ClippingRenamedInvoker ClippingRenamedInternal;

        /// <summary>
        /// The command is passed through unchanged as a plain int.
        /// </summary>
        public delegate void ClippingCommandInvoker(int command);
        #endregion

        #region public members
        public DataClassesClosedInvoker DataClassesClosed;

        public DataClassesUpdatedInvoker DataClassesUpdated;

        public DataClassesZoomInvoker DataClassesZoom;

        public DataClassesBBSizeChangedInvoker DataClassesBBSizeChanged;

        public ClippingCommandInvoker ClippingCommand;

        public void DataClassesGroupFull(List<int> ids)
        {
            // ToArray copies the list into a new array, so the native side sees a snapshot. An
            // empty list sends a zero-length array and a count of 0.
            this.DataClassesGroupFullInternal(ids.ToArray(), ids.Count);
        }

        public void DataClassesGroupInside(List<int> ids)
        {
            this.DataClassesGroupInsideInternal(ids.ToArray(), ids.Count);
        }

        public void ClippingActivate(string id, string name)
        {
            // StringToBSTR allocates unmanaged memory that is freed right after the native call
            // returns, so the native side must copy any string it keeps.
            var bstrId = Marshal.StringToBSTR(id);
            var bstrName = Marshal.StringToBSTR(name);

            // The lengths come from the managed strings, not from the BSTRs.
            this.ClippingActivateInternal(bstrId, id.Length, bstrName, name.Length);

            Marshal.FreeBSTR(bstrId);
            Marshal.FreeBSTR(bstrName);
        }

        public void ClippingForceShow(string id, bool doSave)
        {
            // An empty id, which means every point is to be shown, becomes an empty BSTR with
            // length 0.
            var bstr = Marshal.StringToBSTR(id);

            this.ClippingForceShowInternal(bstr, id.Length, doSave ? 1 : 0);

            Marshal.FreeBSTR(bstr);
        }

        /// <summary>
        /// Same allocate, call and free pattern as ClippingActivate, with the id only.
        /// </summary>
        public void ClippingDelete(string id)
        {
            var bstr = Marshal.StringToBSTR(id);

            this.ClippingDeleteInternal(bstr, id.Length);

            Marshal.FreeBSTR(bstr);
        }

        /// <summary>
        /// Same pattern as ClippingActivate: both BSTRs are freed after the native call.
        /// </summary>
        public void ClippingRenamed(string id, string name)
        {
            var bstrId = Marshal.StringToBSTR(id);
            var bstrName = Marshal.StringToBSTR(name);

            this.ClippingRenamedInternal(bstrId, id.Length, bstrName, name.Length);

            Marshal.FreeBSTR(bstrId);
            Marshal.FreeBSTR(bstrName);
        }
        #endregion

        private NativeAPI()
        {
            try
            {
                // Native.GetModuleHandle finds the module only if it is already loaded, and
                // returns zero otherwise without loading anything.
                var hARES = Native.GetModuleHandle("Jaltazo.ARES_4.03_15.tx");

                // placeholder for SW
                if (hARES == IntPtr.Zero)
                {
                    // Second module name, tried only when the first is not loaded.
                    hARES = Native.GetModuleHandle("Jaltazo.ARES_SW_4.03_15.tx");
                }

                // Each export is looked up by its own name. If the module or the export is
                // missing, GetProcAddress yields zero and GetDelegateForFunctionPointer throws
                // ArgumentNullException, which ends binding at that point.
                DataClassesClosed = (DataClassesClosedInvoker)Marshal.
                                GetDelegateForFunctionPointer(Native.GetProcAddress(hARES, "DataClassesClosed"),
                                                              typeof (DataClassesClosedInvoker));

                DataClassesUpdated = (DataClassesUpdatedInvoker)Marshal.
                                GetDelegateForFunctionPointer(Native.GetProcAddress(hARES, "DataClassesUpdated"),
                                                              typeof (DataClassesUpdatedInvoker));

                DataClassesZoom = (DataClassesZoomInvoker)Marshal.
                                GetDelegateForFunctionPointer(Native.GetProcAddress(hARES, "DataClassesZoom"),
                                                              typeof (DataClassesZoomInvoker));

                DataClassesGroupFullInternal = (DataClassesGroupInvoker)Marshal.
                                GetDelegateForFunctionPointer(Native.GetProcAddress(hARES, "DataClassesGroupFull"),
                                                              typeof (DataClassesGroupInvoker));

                DataClassesGroupInsideInternal = (DataClassesGroupInvoker)Marshal.
                                GetDelegateForFunctionPointer(Native.GetProcAddress(hARES, "DataClassesGroupInside"),
                                                              typeof (DataClassesGroupInvoker));

                DataClassesBBSizeChanged = (DataClassesBBSizeChangedInvoker)Marshal.
                                GetDelegateForFunctionPointer(Native.GetProcAddress(hARES, "DataClassesBBSizeChanged"),
                                                              typeof (DataClassesBBSizeChangedInvoker));

                ClippingActivateInternal = (ClippingActivateInvoker)Marshal.
                                GetDelegateForFunctionPointer(Native.GetProcAddress(hARES, "ClippingActivate"),
                                                              typeof (ClippingActivateInvoker));

                ClippingForceShowInternal = (ClippingForceShowInvoker)Marshal.
                                GetDelegateForFunctionPointer(Native.GetProcAddress(hARES, "ClippingForceShow"),
                                                              typeof (ClippingForceShowInvoker));

                ClippingDeleteInternal = (ClippingDeleteInvoker)Marshal.
                                GetDelegateForFunctionPointer(Native.GetProcAddress(hARES, "ClippingDelete"),
                                                              typeof (ClippingDeleteInvoker));

                ClippingRenamedInternal = (ClippingRenamedInvoker)Marshal.
                                GetDelegateForFunctionPointer(Native.GetProcAddress(hARES, "ClippingRenamed"),
                                                              typeof (ClippingRenamedInvoker));

                ClippingCommand = (ClippingCommandInvoker)Marshal.
                                GetDelegateForFunctionPointer(Native.GetProcAddress(hARES, "ClippingCommand"),
                                                              typeof (ClippingCommandInvoker));
            }
            catch (Exception ex)
            {
                // The exception is logged and not rethrown, so the singleton still exists. Fields
                // assigned before the failure keep their delegates, and the fields after it stay
                // null.
                ExceptionLogger.Instance.Log(ex.ToString());
            }
        }
    }
}
