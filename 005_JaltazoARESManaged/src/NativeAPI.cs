/*
 * Binds managed delegates to functions exported by the host's native module, so managed code such
 * as JaltazoARESService can call them like ordinary methods. The private constructor finds the
 * module by handle. It then resolves each export by name with GetProcAddress and wraps it with
 * Marshal.GetDelegateForFunctionPointer into a public or private delegate field. Callers read
 * these delegates from the singleton instance. Exports that take text sit behind small wrapper
 * methods: each copies the managed string to a BSTR, passes the pointer and its character count,
 * and frees the buffer once the native call returns.
 */
using System;
using System.Runtime.InteropServices;
using System.Windows;
using Jaltazo.Common.Generics;
using Jaltazo.Common.Win32;

namespace Jaltazo.ARES.Managed
{
    #region Native

    /// <summary>
    /// wrapper di chiamate unmanaged ad ARES
    /// si ottengono pointer tramite GetProcAddress 
    /// e si convertono in delegati con Marshal.GetDelegateForFunctionPointer e il cast necessario 
    /// cosi' possiamo chiamare le funzioni come normali routine managed
    /// prima istanziare la classe (create instance) e ricavare i delegati dal singleton istance
    /// </summary>
    public sealed class NativeAPI : SingletonBase<NativeAPI>
    {
        #region Dichiarazioni delle chiamate unmanaged
        // interrogo ARES sul tipo di software
        public delegate int GetSoftwareTypeInvoker();

        // ridimensiono il viewport per generare snapshot di risoluzione arbitraria
        public delegate int ViewPortResizeInvoker(ref int lx, ref int ly, ref int ux, ref int uy, bool getVals);

        // mi faccio chiudere il progetto ARES
        public delegate void CloseProjectInvoker();

        // trasparenza slice
        public delegate void SetViewSectionTransparencyInvoker(int alpha);

        /// <summary>
        /// None of the delegate types here carries an UnmanagedFunctionPointer attribute, so every
        /// call uses the platform default calling convention; a changed signature must still match
        /// the native export exactly.
        /// </summary>
        public delegate int GetViewSectionTransparencyInvoker();

        // sposto al baricentro della slice per un punto dato
        public delegate void MoveViewSectionCenterInvoker(double x, double y, double z);

        // ARES mi dice se posso o meno eseguire query sui valori al click
        // serve per gestire il enable disable dei bottoni in interfaccia
        public delegate int CanExecuteProjectDependantInvoker();

        // disegna i punti delle stazioni dello scanner
        public delegate void DrawStationMarkersInvoker(IntPtr ids, IntPtr names, int count);

        // id della scansione selezionata
        public delegate long GetScanIdInvoker();

        // chiamo SendStringToExecute
        private delegate void SendStringToExecuteInvoker(IntPtr command, int len);

        /// <summary>
        /// Kept private because the export wants a BSTR pointer plus a length; callers use
        /// SendStringToExecute, which builds and frees that buffer around the call.
        /// </summary>
        private SendStringToExecuteInvoker SendStringToExecuteInternal;

        /// <summary>
        /// Takes two pointer and length pairs: the expression text first, then the command name.
        /// JaltazoARESService passes either the first token of its data or "_DVIEW" as the second
        /// string.
        /// </summary>
        private delegate void QueueExprInvoker(IntPtr data, int len, IntPtr comm, int commlen);

        /// <summary>
        /// Called only from QueueExpr, after both BSTRs have been allocated.
        /// </summary>
        private QueueExprInvoker QueueExprInternal;

        // inject point as warning object
        private delegate void DrawPointInvoker(double x, double y, double z, IntPtr href, int hreflen);

        /// <summary>
        /// Called only from DrawPoint; the href travels as a BSTR pointer with its character count
        /// next to the three coordinates.
        /// </summary>
        private DrawPointInvoker DrawPointInternal;

        // mi faccio tornare l' handle della MDI
        public delegate IntPtr GetMainWindowHandleInvoker();

        // refresh into ARES
        public delegate void RefreshInvoker();

        public delegate void RefreshDataClassesGUIInvoker();

        // WCC vs UCS coordinate conversion
        public delegate void WCC2UCSInvoker(ref double x, ref double y, ref double z);

        // Cloud CS vs UCS
        public delegate void ToCloudCSInvoker(ref double x, ref double y, ref double z);

        // set elevation per collection schema
        public delegate void SetElevationInvoker(double x);

        // turn on / off shift mode in project manager
        public delegate void SetShiftedInvoker(int shifted, int doTransform);

        // get and set transform from ARES
        public delegate void GetTransformInvoker(double[] dmat);

        /// <summary>
        /// Unlike GetTransform, which takes an array, this passes six separate doubles by value.
        /// </summary>
        public delegate void SetTransformInvoker(double tx, double ty, double tz, double rx, double ry, double rz);

        // Draw and close interactive mode
        public delegate void DrawTransformBoxInvoker();

        // apply transform
        public delegate void ApplyTransformBoxInvoker();

        // FE (Feature Extraction)
        public delegate void FE_MeshInvoker(int bound);

        /// <summary>
        /// Returns an int rather than a bool, so callers compare the value themselves.
        /// </summary>
        public delegate int FE_PlaneExistInvoker();

        public delegate void FE_RebuildInvoker();

        public delegate void FE_ReleaseInvoker();

        public delegate void FE_CancelActiveInvoker();
        #endregion

        #region membri pubblici
        /// <summary>
        /// Public delegate fields are invoked directly, e.g. Instance.MoveViewSectionCenter(x, y,
        /// z). Each stays null if the constructor failed before reaching its assignment, so calling
        /// it then throws NullReferenceException.
        /// </summary>
        public MoveViewSectionCenterInvoker MoveViewSectionCenter;

        public DrawStationMarkersInvoker DrawStationMarkers;

        public GetScanIdInvoker GetScanId;

        public GetViewSectionTransparencyInvoker GetViewSectionTransparency;

        public SetViewSectionTransparencyInvoker SetViewSectionTransparency;

        public CanExecuteProjectDependantInvoker CanExecuteProjectDependant;

        public GetMainWindowHandleInvoker GetMainWindowHandle;

        public RefreshInvoker Refresh;

        public RefreshDataClassesGUIInvoker RefreshDataClassesGUI;

        /// <summary>
        /// WCC2UCS and ToCloudCS rewrite the point in place through their ref arguments.
        /// JaltazoARESService applies ToCloudCS first and WCC2UCS second to each point it sends to
        /// the host, so keep that order when converting points the same way.
        /// </summary>
        public WCC2UCSInvoker WCC2UCS;

        public ToCloudCSInvoker ToCloudCS;

        public SetElevationInvoker SetElevation;

        public SetShiftedInvoker SetShifted;

        /// <summary>
        /// The double[] is passed as a pointer to its first element and the native side writes into
        /// it. No length goes across, so the caller must supply an array large enough for what the
        /// export fills.
        /// </summary>
        public GetTransformInvoker GetTransform;

        public SetTransformInvoker SetTransform;

        public DrawTransformBoxInvoker DrawTransformBox;

        public ApplyTransformBoxInvoker ApplyTransformBox;

        public CloseProjectInvoker CloseProject;

        public GetSoftwareTypeInvoker GetSoftwareType;

        /// <summary>
        /// The ref ints pass pointers to the caller's four variables, so the native side can write
        /// values back into them. getVals has no marshalling attribute and crosses as a four-byte
        /// Win32 BOOL.
        /// </summary>
        public ViewPortResizeInvoker ViewPortResize;

        /// <summary>
        /// chiamo SendStringToExecute
        /// per eseguire direttamente un comando senza passare dalla GUI
        /// </summary>
        public void SendStringToExecute(string str)
        {
            // StringToBSTR allocates an unmanaged, length-prefixed UTF-16 copy. The count passed
            // is str.Length in UTF-16 units, not bytes: "LINE " gives 5. str must not be null,
            // because its Length is read.
            var bstr = Marshal.StringToBSTR(str);

            this.SendStringToExecuteInternal(bstr, str.Length);

            // The buffer is freed as soon as the native call returns, so the native side must copy
            // the text if it needs it later; the free has to stay after the call.
            Marshal.FreeBSTR(bstr);
        }

        /// <summary>
        /// inietta un punto al mainRC con href specificata
        /// </summary>
        public void DrawPoint(double x, double y, double z, string href)
        {
            // Same pattern as SendStringToExecute: href is copied to a BSTR, its UTF-16 length
            // goes alongside, and href must not be null.
            var bstr = Marshal.StringToBSTR(href);

            this.DrawPointInternal(x, y, z, bstr, href.Length);

            // Freed right after the call, so the native side cannot keep the href pointer.
            Marshal.FreeBSTR(bstr);
        }
        #endregion

        #region FE
        /// <summary>
        /// Feature-extraction delegates are bound last in the constructor, so they are the first to
        /// stay null when any earlier lookup fails.
        /// </summary>
        public FE_PlaneExistInvoker FE_PlaneExist;

        public FE_ReleaseInvoker FE_Release;

        public FE_CancelActiveInvoker FE_CancelActive;

        public FE_RebuildInvoker FE_Rebuild;

        public FE_MeshInvoker FE_Mesh;
        #endregion

        /// <summary>
        /// Every binding runs inside one try block, in the order written, so the first failing
        /// lookup skips all later assignments.
        /// </summary>
        private NativeAPI()
        {
            try
            {
                // The first module name is tried, and a zero handle leads to the second name. If
                // both give zero, that zero handle still goes to every GetProcAddress lookup
                // below.
                var hARES = Native.GetModuleHandle("Jaltazo.ARES_4.03_15.tx");

                // placeholder for SW
                if (hARES == IntPtr.Zero)
                {
                    hARES = Native.GetModuleHandle("Jaltazo.ARES_SW_4.03_15.tx");
                }

                #region proc addresses
                //viewportResize
                ViewPortResize = (ViewPortResizeInvoker)Marshal.
                                GetDelegateForFunctionPointer(Native.GetProcAddress(hARES, "ViewPortResize"),
                                                              typeof (ViewPortResizeInvoker));

                //SOFTWARE TYPE
                GetSoftwareType = (GetSoftwareTypeInvoker)Marshal.
                                GetDelegateForFunctionPointer(Native.GetProcAddress(hARES, "GetSoftwareType"),
                                                              typeof (GetSoftwareTypeInvoker));

                // closeProject
                CloseProject = (CloseProjectInvoker)Marshal.
                                GetDelegateForFunctionPointer(Native.GetProcAddress(hARES, "CloseProject"),
                                                              typeof (CloseProjectInvoker));             
               
                // The transparency setter and getter are bound as a pair. Both use a plain int for
                // the value.
                SetViewSectionTransparency = (SetViewSectionTransparencyInvoker)Marshal.
                                GetDelegateForFunctionPointer(Native.GetProcAddress(hARES, "SetViewSectionTransparency"),
                                                              typeof (SetViewSectionTransparencyInvoker));

                GetViewSectionTransparency = (GetViewSectionTransparencyInvoker)Marshal.
                                GetDelegateForFunctionPointer(Native.GetProcAddress(hARES, "GetViewSectionTransparency"),
                                                              typeof (GetViewSectionTransparencyInvoker));

                // Called by JaltazoARESService.MoveSlice with the coordinates unchanged. Unlike
                // the point commands, no ToCloudCS or WCC2UCS conversion is applied first.
                MoveViewSectionCenter = (MoveViewSectionCenterInvoker)Marshal.
                               GetDelegateForFunctionPointer(Native.GetProcAddress(hARES, "MoveViewSectionCenter"),
                                                             typeof (MoveViewSectionCenterInvoker));

                CanExecuteProjectDependant = (CanExecuteProjectDependantInvoker)Marshal.
                                GetDelegateForFunctionPointer(Native.GetProcAddress(hARES, "CanExecuteProjectDependant"),
                                                              typeof (CanExecuteProjectDependantInvoker));

                // ids and names are raw pointers to count entries; building those buffers, and
                // keeping them alive for the call, is left to the caller.
                DrawStationMarkers = (DrawStationMarkersInvoker)Marshal.
                               GetDelegateForFunctionPointer(Native.GetProcAddress(hARES, "DrawStationMarkers"),
                                                             typeof (DrawStationMarkersInvoker));

               // Returns a 64-bit long; callers storing the value in an int must narrow it
               // themselves.
               GetScanId = (GetScanIdInvoker)Marshal.
                              GetDelegateForFunctionPointer(Native.GetProcAddress(hARES, "GetScanId"),
                                                            typeof (GetScanIdInvoker));
                
                // sendStringToExecute
                SendStringToExecuteInternal = (SendStringToExecuteInvoker)Marshal.
                               GetDelegateForFunctionPointer(Native.GetProcAddress(hARES, "SendStringToExecute"),
                                                             typeof (SendStringToExecuteInvoker));
                
                // queueExpr
                QueueExprInternal = (QueueExprInvoker)Marshal.
                            GetDelegateForFunctionPointer(Native.GetProcAddress(hARES, "QueueExpr"),
                                                          typeof (QueueExprInvoker));

                // drawPoint
                DrawPointInternal = (DrawPointInvoker)Marshal.
                            GetDelegateForFunctionPointer(Native.GetProcAddress(hARES, "DrawPoint"),
                                                          typeof (DrawPointInvoker));

                //mainWindow
                GetMainWindowHandle = (GetMainWindowHandleInvoker)Marshal.
                           GetDelegateForFunctionPointer(Native.GetProcAddress(hARES, "GetMainWindowHandle"),
                                                         typeof(GetMainWindowHandleInvoker));

                // refreshAllDataOnScene
                Refresh = (RefreshInvoker)Marshal.
                           GetDelegateForFunctionPointer(Native.GetProcAddress(hARES, "Refresh"),
                                                         typeof (RefreshInvoker));

                // A second, separate refresh export; binding it does not depend on Refresh.
                RefreshDataClassesGUI = (RefreshDataClassesGUIInvoker)Marshal.
                           GetDelegateForFunctionPointer(Native.GetProcAddress(hARES, "RefreshDataClassesGUI"),
                                                         typeof (RefreshDataClassesGUIInvoker));

                // WCC vs UCS coordinate transformations
                WCC2UCS = (WCC2UCSInvoker)Marshal.
                          GetDelegateForFunctionPointer(Native.GetProcAddress(hARES, "WCC2UCS"),
                                                        typeof (WCC2UCSInvoker));

                //elevation
                SetElevation = (SetElevationInvoker)Marshal.
                           GetDelegateForFunctionPointer(Native.GetProcAddress(hARES, "SetElevation"),
                                                         typeof (SetElevationInvoker));

                //turn on / off shift mode in project manager
                SetShifted = (SetShiftedInvoker)Marshal.
                            GetDelegateForFunctionPointer(Native.GetProcAddress(hARES, "SetShifted"),
                                                            typeof (SetShiftedInvoker));

                // get and set coordinates
                GetTransform = (GetTransformInvoker)Marshal.
                               GetDelegateForFunctionPointer(Native.GetProcAddress(hARES, "GetTransform"),
                                                               typeof (GetTransformInvoker));

                // Resolved right after GetTransform, so a failure here also leaves
                // DrawTransformBox, ApplyTransformBox, ToCloudCS and the FE delegates null.
                SetTransform = (SetTransformInvoker)Marshal.
                               GetDelegateForFunctionPointer(Native.GetProcAddress(hARES, "SetTransform"),
                                                               typeof (SetTransformInvoker));

                // draw and close transform box
                DrawTransformBox = (DrawTransformBoxInvoker)Marshal.
                                            GetDelegateForFunctionPointer(Native.GetProcAddress(hARES, "DrawTransformBox"),
                                                            typeof (DrawTransformBoxInvoker));

                ApplyTransformBox = (ApplyTransformBoxInvoker)Marshal.
                                            GetDelegateForFunctionPointer(Native.GetProcAddress(hARES, "ApplyTransformBox"),
                                                            typeof (ApplyTransformBoxInvoker));

                //Cloud
                ToCloudCS = (ToCloudCSInvoker)Marshal.
                            GetDelegateForFunctionPointer(Native.GetProcAddress(hARES, "ToCloudCS"),
                                                          typeof (ToCloudCSInvoker));

                // FE
                FE_PlaneExist = (FE_PlaneExistInvoker)Marshal.
                            GetDelegateForFunctionPointer(Native.GetProcAddress(hARES, "FE_PlaneExist"),
                                                          typeof (FE_PlaneExistInvoker));

                // The FE release, rebuild and cancel exports take no arguments and return nothing.
                FE_Release = (FE_ReleaseInvoker)Marshal.
                   GetDelegateForFunctionPointer(Native.GetProcAddress(hARES, "FE_Release"),
                                                 typeof (FE_ReleaseInvoker));

                FE_Rebuild = (FE_RebuildInvoker)Marshal.
                   GetDelegateForFunctionPointer(Native.GetProcAddress(hARES, "FE_Rebuild"),
                                                 typeof (FE_RebuildInvoker));

                FE_CancelActive = (FE_CancelActiveInvoker)Marshal.
                   GetDelegateForFunctionPointer(Native.GetProcAddress(hARES, "FE_CancelActive"),
                                                 typeof (FE_CancelActiveInvoker));

                // FE_Mesh is the final binding, so a constructor that completes without an
                // exception leaves every delegate field assigned.
                FE_Mesh = (FE_MeshInvoker)Marshal.
                          GetDelegateForFunctionPointer(Native.GetProcAddress(hARES, "FE_Mesh"),
                                                        typeof (FE_MeshInvoker));
                #endregion
            }
            catch (Exception ex)
            {
                // Every failure ends here: the exception text is shown in a message box and not
                // rethrown, so the instance is still created with whatever delegates were bound
                // before the failure. A zero address is one such failure, because
                // Marshal.GetDelegateForFunctionPointer rejects IntPtr.Zero with an
                // ArgumentNullException.
                System.Windows.Forms.MessageBox.Show(ex.ToString());
            }
        }

        /// <summary>
        /// Sends an expression together with its command name. JaltazoARESService uses it both for
        /// point commands and for view changes. Neither string may be null, because each Length is
        /// read.
        /// </summary>
        public void QueueExpr(string str, string comm)
        {
            var bstrStr = Marshal.StringToBSTR(str);
            var bstrComm = Marshal.StringToBSTR(comm);
            
            // Both lengths are UTF-16 character counts; for comm "_DVIEW", comm.Length is 6.
            this.QueueExprInternal(bstrStr, str.Length, bstrComm, comm.Length);
            
            // free BSTR
            Marshal.FreeBSTR(bstrStr);
            // Both buffers are released only after the call returns, so the native side must copy
            // anything it keeps.
            Marshal.FreeBSTR(bstrComm);
        }
    }
    #endregion
}
