/*
 * Loads two native libraries at runtime, one for licensing and one for the core engine, and
 * exposes the core library's exports as delegate fields. The constructor calls Load, which picks a
 * directory through GetModuleFileName, loads the licensing module, configures it with SetUpPI and
 * asks it whether the product is unlocked. Only then, or when that module is absent, is the core
 * module loaded and each export bound to its field by name. The module handles and the available
 * flag are shared by every member. A few wrappers turn managed strings into native buffers and
 * native strings back into managed ones. A single lazy Instance shares the process-wide core
 * module, while SpawnInstance gives each caller a private copy of it.
 */
using System;
using System.IO;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Text;
using Jaltazo.Common.Enumerations;

namespace Jaltazo.Common.Win32
{
    /// <summary>
    /// Every delegate field starts out null and gets a value only inside Load. If Load returns
    /// early or fails, the fields stay null, and invoking one throws NullReferenceException.
    /// Callers should therefore check IsAPIAvailable or IsAvailable before using the exported
    /// functions.
    /// </summary>
    public sealed class JaltazoNative : IDisposable
    {
        /// <summary>
        /// The core engine module is combined with the directory returned by GetModuleFileName,
        /// then loaded directly or, for spawned instances, from a temporary copy.
        /// </summary>
        const string coreFileName = "Jaltazo.Core.dll";
        /// <summary>
        /// The licensing module lives in the same directory as the core module and is loaded before
        /// it, because its unlock check decides whether the core module is loaded at all.
        /// </summary>
        const string piFileName = "Jaltazo.PI.dll";

        /// <summary>
        /// When true, Load loads a private temporary copy of the core module and Dispose frees that
        /// module handle. The singleton leaves this false.
        /// </summary>
        public bool IsSpawn = false;
        /// <summary>
        /// Set to true only after a core module handle is obtained. It is set back to false by the
        /// catch in Load, and Register can narrow it further through the licensing module's
        /// IsUnlocked.
        /// </summary>
        bool available = false;
        /// <summary>
        /// A non-zero value makes Load return at once. It also changes which branches
        /// GetModuleFileName can take.
        /// </summary>
        IntPtr jaltazoModule = IntPtr.Zero;
        /// <summary>
        /// Loaded at most once per instance. When it stays zero, Load skips every licensing step.
        /// </summary>
        IntPtr jaltazoPIModule = IntPtr.Zero;
        /// <summary>
        /// Private, so objects come only from Instance or SpawnInstance. Load runs here, so all
        /// binding is finished before any caller can reach the object.
        /// </summary>
        JaltazoNative(bool spawn=false)
        {
            IsSpawn = spawn;
            Load();
        }

        #region open api
        /// <summary>
        /// Each delegate type describes one native export, and the field next to it receives a
        /// pointer converted with Marshal.GetDelegateForFunctionPointer. Parameter and return types
        /// must match the native signature exactly, because nothing checks them at call time.
        /// </summary>
        public delegate void ClearFacesInvoker();
        public ClearFacesInvoker ClearFaces;

        public delegate void AddFaceInvoker(double[] points, int pointCount, double a, double b, double c, double d);
        public AddFaceInvoker AddFace;

        public bool IsAPIAvailable => available;

        /// <summary>
        /// The native side writes its six outputs through the ref parameters, so callers pass
        /// variables and read them after the call.
        /// </summary>
        public delegate void GetFeatureExtractionParamsInvoker(ref int m, ref int dm, ref int cm,ref int tolerance, ref int vertical, ref int autoDetect);
        public GetFeatureExtractionParamsInvoker GetFeatureExtractionParams;

        /// <summary>
        /// The native function writes three coordinates through the refs for the given id and
        /// returns an int, which this class never inspects.
        /// </summary>
        public delegate int GetScanPosInvoker(int id, ref double posX, ref double posY, ref double posZ);
        public GetScanPosInvoker GetScanPos;

        public delegate int GetScanIntensityRangesInvoker(int id, ref short min, ref short max);
        public GetScanIntensityRangesInvoker GetScanIntensityRanges;

        public delegate double GetDataClassVisiblePontCountInvoker(int i);
        public GetDataClassVisiblePontCountInvoker GetDataClassVisiblePontCount;

        delegate IntPtr GetDataClassInvoker(int i);
        GetDataClassInvoker GetDataClass;

        public delegate int IsOpenInvoker();
        public IsOpenInvoker IsOpen;

        public delegate void SetColorPlaneInvoker(double a, double b, double c, double d);
        public SetColorPlaneInvoker SetColorPlane;

        public delegate void SetColorPlaneFlipInvoker(int val);
        public SetColorPlaneFlipInvoker SetColorPlaneFlip;

        /// <summary>
        /// Private because SetColorPallete passes the string's characters together with their
        /// count.
        /// </summary>
        delegate void SetColorPalleteInvoker(char[] val, int len);
        SetColorPalleteInvoker SetColorPalleteInternal;

        public delegate int IntervalNumberInvoker();
        public IntervalNumberInvoker IntervalNumber;

        public delegate void SetIntervalCountByPercentInvoker(int val);
        public SetIntervalCountByPercentInvoker SetIntervalCountByPercent;

        public delegate void ReColorInvoker(int force);
        public ReColorInvoker ReColor;

        public delegate void SetNaturalBreaksInvoker(int val);
        public SetNaturalBreaksInvoker SetNaturalBreaks;

        /// <summary>
        /// Returns a raw pointer that ColorPallete reads as a null-terminated ANSI string.
        /// </summary>
        delegate IntPtr ColorPalleteInvoker();
        ColorPalleteInvoker ColorPalleteInternal;

        /// <summary>
        /// Returns a raw pointer that GetDataClassFile reads as a UTF-16 string.
        /// </summary>
        delegate IntPtr GetDataClassFileInvoker();
        GetDataClassFileInvoker GetDataClassFileInternal;

        public delegate int IntervalCountByPercentInvoker();
        public IntervalCountByPercentInvoker IntervalCountByPercent;

        public delegate void OpenProgressInvoker(int val);
        public OpenProgressInvoker OpenProgress;

        public delegate int NaturalBreaksInvoker();
        public NaturalBreaksInvoker NaturalBreaks;

        public delegate int ColorCountInvoker();
        public ColorCountInvoker ColorCount;

        public delegate int ColorTypeInvoker();
        public ColorTypeInvoker ColorType;

        public delegate int IsFilteredInvoker();
        public IsFilteredInvoker IsFiltered;

        public delegate int IsFilterReverseInvoker();
        public IsFilterReverseInvoker IsFilterReverse;

        public delegate int IsAliveInvoker();
        public IsAliveInvoker IsAlive;

        public delegate int GetPointCountInvoker();
        public GetPointCountInvoker GetPointCount;

        public delegate int GetSkeletPointCountInvoker();
        public GetSkeletPointCountInvoker GetSkeletPointCount;

        public delegate int GetShownPointCountInvoker();
        public GetShownPointCountInvoker GetShownPointCount;

        public delegate void ApplyFilterInvoker();
        public ApplyFilterInvoker ApplyFilter;

        public delegate int PointSizeInvoker();
        public PointSizeInvoker PointSize;

        public delegate int TransparencyInvoker();
        public TransparencyInvoker Transparency;

        public delegate void SetPointSizeInvoker(int val);
        public SetPointSizeInvoker SetPointSize;


        public delegate void SetInspectionBufferInvoker(int val);
        public SetInspectionBufferInvoker SetInspectionBuffer;

        public delegate int QCT1Invoker();
        public QCT1Invoker QCT1;
        public delegate int QCT2Invoker();
        public QCT2Invoker QCT2;
        public delegate int QCT3Invoker();
        public QCT3Invoker QCT3;
        public delegate int QCT1ColorInvoker();
        public QCT1ColorInvoker QCT1Color;
        public delegate int QCT2ColorInvoker();
        public QCT2ColorInvoker QCT2Color;
        public delegate int QCT3ColorInvoker();
        public QCT3ColorInvoker QCT3Color;
        public delegate int QCT4ColorInvoker();
        public QCT4ColorInvoker QCT4Color;

        public delegate void SetQCT1Invoker(int val);
        public delegate void SetQCT2Invoker(int val);
        public delegate void SetQCT3Invoker(int val);
        public delegate void SetQCT1ColorInvoker(int val);
        public delegate void SetQCT2ColorInvoker(int val);
        public delegate void SetQCT3ColorInvoker(int val);
        public delegate void SetQCT4ColorInvoker(int val);
        public SetQCT1Invoker SetQCT1;
        public SetQCT2Invoker SetQCT2;
        public SetQCT3Invoker SetQCT3;
        public SetQCT1ColorInvoker SetQCT1Color;
        public SetQCT2ColorInvoker SetQCT2Color;
        public SetQCT3ColorInvoker SetQCT3Color;
        public SetQCT4ColorInvoker SetQCT4Color;


        public delegate void SetInspectionDistanceInvoker(int val);
        public SetInspectionDistanceInvoker SetInspectionDistance;

        public delegate int InspectionBufferInvoker();
        public InspectionBufferInvoker InspectionBuffer;

        public delegate int InspectionDistanceInvoker();
        public InspectionDistanceInvoker InspectionDistance;

        public delegate void SetTransparencyInvoker(int val);
        public SetTransparencyInvoker SetTransparency;

        public delegate void SetColorPlaneDepthPercentInvoker(int val);
        public SetColorPlaneDepthPercentInvoker SetColorPlaneDepthPercent;

        public delegate int ColorPlaneDepthPercentInvoker();
        public ColorPlaneDepthPercentInvoker ColorPlaneDepthPercent;

        public delegate int PlaneColorFixedSizeEnabledInvoker();
        public PlaneColorFixedSizeEnabledInvoker PlaneColorFixedSizeEnabled;

        public delegate void SetPlaneColorFixedSizeEnabledInvoker(int val);
        public SetPlaneColorFixedSizeEnabledInvoker SetPlaneColorFixedSizeEnabled;

        public delegate double PlaneColorFixedSizeInvoker();
        public PlaneColorFixedSizeInvoker PlaneColorFixedSize;

        public delegate void SetPlaneColorFixedSizeInvoker(double val);
        public SetPlaneColorFixedSizeInvoker SetPlaneColorFixedSize;

        public delegate int GetDataClassesCountInvoker();
        public GetDataClassesCountInvoker GetDataClassesCount;

        public delegate void OffsetsInvoker(ref double x, ref double y, ref double z);
        public OffsetsInvoker Offsets;

        /// <summary>
        /// Both shorts are written by the native side through the ref parameters.
        /// </summary>
        public delegate void IntensitiesInvoker(ref short imin ,ref short imax);
        public IntensitiesInvoker Intensities;


        public delegate int IsShiftedInvoker();
        public IsShiftedInvoker IsShifted;

        public delegate void SetShiftedInvoker(int val);
        public SetShiftedInvoker SetShifted;


        public delegate void GetDefaultFeatureExtractionParamsInvoker(ref int m, ref int dm, ref int cm);
        public GetDefaultFeatureExtractionParamsInvoker GetDefaultFeatureExtractionParams;

        public delegate void SetFeatureExtractionParamsInvoker(int m, int dm, int cm, int tolerance,int vert, int autoDetect);
        public SetFeatureExtractionParamsInvoker SetFeatureExtractionParams;

        public delegate void CloseProjectInvoker(int unload);
        public CloseProjectInvoker CloseProject;

        /// <summary>
        /// Takes a BSTR pointer and a length in UTF-16 characters. OpenProject allocates the BSTR,
        /// passes it and frees it.
        /// </summary>
        public delegate int OpenProjectInvoker(IntPtr filePath,int pathlen, int shifted);
        OpenProjectInvoker OpenProjectInternal;

        /// <summary>
        /// Follows the same pointer-plus-length convention as OpenProjectInvoker and is wrapped by
        /// SetProject.
        /// </summary>
        public delegate int SetProjectInvoker(IntPtr filePath, int pathlen);
        SetProjectInvoker SetProjectInternal;


        /// <summary>
        /// Each double array is handed to the native side as a pointer to its elements. The
        /// signature carries no lengths, so each array must already have the size the native code
        /// reads.
        /// </summary>
        public delegate void DoFilterInvoker( double[] planes, double[] planes1m, double[] planes10m, double[] planes10cm, double[] planes100m, int fromExisting);
        public DoFilterInvoker DoFilter;


        /// <summary>
        /// Takes six string pointers, each followed by its length in characters. It is private
        /// because DownloadIndexer builds and frees those six buffers.
        /// </summary>
        delegate void DownloadIndexerInvoker(IntPtr filePath,int pl, IntPtr caption, int captionl, IntPtr caption1, int caption1l, IntPtr title, int titlel, IntPtr ds, int dsl, IntPtr cs, int csl);
        DownloadIndexerInvoker DownloadIndexerInternal;


        public delegate void ResetFilterInvoker();
        public ResetFilterInvoker ResetFilter;

        /// <summary>
        /// Returns a raw pointer and writes the element count through count. Reading past count
        /// elements is not checked anywhere in this class.
        /// </summary>
        public unsafe delegate float* GetWorkingPointsInvoker(ref int count);
        public GetWorkingPointsInvoker GetWorkingPoints;

        public unsafe delegate byte* GetWorkingColorsInvoker(ref int count);
        public GetWorkingColorsInvoker GetWorkingColors;

        public unsafe delegate short* GetWorkingIntensInvoker(ref int count);
        public GetWorkingIntensInvoker GetWorkingIntens;

        public delegate int OpenProjectWizardInvoker(int parentHandle);
        public OpenProjectWizardInvoker OpenProjectWizard;

        /// <summary>
        /// The bool parameters use the default delegate marshalling for bool, a four-byte Win32
        /// BOOL. The reading flag and progress are written back through the refs.
        /// </summary>
        public delegate IntPtr ReadChunkInvoker( ref int count, ref bool reading, ref int progress, bool sorted);
        public ReadChunkInvoker ReadChunk;

        public delegate int GetColorForPointInvoker(ref double x, ref double y, ref double z, ref int pos);
        public GetColorForPointInvoker GetColorForPoint;

        public delegate int GetGradientColorForPointInvoker(ref double x, ref double y, ref double z, ref int pos);
        public GetGradientColorForPointInvoker GetGradientColorForPoint;

        /// <summary>
        /// The native function returns an int count, which is passed to the caller unchanged.
        /// </summary>
        public delegate int LicenseDaysLeftInvoker();
        public LicenseDaysLeftInvoker LicenseDaysLeft;

        /// <summary>
        /// Bound to the core module's Register export, while RegisterPI is bound to the licensing
        /// module's export of the same name.
        /// </summary>
        public delegate int RegisterInvoker();
        RegisterInvoker RegisterInternal;

        /// <summary>
        /// Called with force set to true by RegisterAndLoad, together with the caller's window
        /// handle.
        /// </summary>
        delegate int RegisterPIInvoker(bool force, IntPtr hwnd);
        RegisterPIInvoker RegisterPI;

        /// <summary>
        /// Private, and read only through IsAvailable, which guards against it still being null.
        /// </summary>
        public delegate int IsAInvoker();
        IsAInvoker isA;
        public delegate void SetHWNDInvoker(IntPtr val);
        public SetHWNDInvoker SetHWND;

        /// <summary>
        /// Comes from the licensing module. A result of 0 stops Load before the core module is
        /// touched, and Register compares the result with 1.
        /// </summary>
        delegate int IsUnlockedInvoker();
        IsUnlockedInvoker IsUnlocked;

        public delegate int GetPointCountThresholdInvoker();
        public GetPointCountThresholdInvoker GetPointCountThreshold;

        public delegate void SetPointCountThresholdInvoker(int val);
        public SetPointCountThresholdInvoker SetPointCountThreshold;

        public delegate int GetPointCountSkeletThresholdInvoker();
        public GetPointCountSkeletThresholdInvoker GetPointCountSkeletThreshold;

        public delegate void SetPointCountSkeletThresholdInvoker(int val, int showprog, int save, int force);
        public SetPointCountSkeletThresholdInvoker SetPointCountSkeletThreshold;

        public delegate int GetSkeletDensityPercentInvoker();
        public GetSkeletDensityPercentInvoker GetSkeletDensityPercent;

        public delegate void SetSkeletDensityPercentInvoker(int val, int showprog);
        public SetSkeletDensityPercentInvoker SetSkeletDensityPercent;

        public delegate double GetScaleInvoker();
        public GetScaleInvoker GetScale;

        /// <summary>
        /// This delegate and the next two come from the licensing module and are called only from
        /// SetUpPI.
        /// </summary>
        delegate void PurchaseUriInvoker(IntPtr v, int l);
        PurchaseUriInvoker PurchaseUri;

        delegate void SecuredProgramInvoker(uint v);
        SecuredProgramInvoker SecuredProgram;

        delegate void PosterIdInvoker(int v);
        PosterIdInvoker PosterId;
        /// <summary>
        /// Under default sequential layout the fields sit at these offsets: X at 0, Y at 4, Z at 8,
        /// Intens at 12, then two padding bytes, ARGB at 16, DataClass at 20 and LogicClass at 22.
        /// The total size is padded to 24, so native buffers of this struct must use that stride.
        /// </summary>
        public struct CloudPoint
        {
            public float X, Y, Z;
            public short Intens;
            public Int32 ARGB;
            public UInt16 DataClass;
            public byte LogicClass;
        }

        #endregion


        /// <summary>
        /// Returns 0 when the core module was not bound or the IsA export was not reached during
        /// binding. Otherwise it returns the native value unchanged. This differs from
        /// IsAPIAvailable, which only reports the managed flag.
        /// </summary>
        public int IsAvailable {
            get 
            {
                if (!available || isA==null)
                {
                    return 0;
                }
                return isA();
            }
        }

        /// <summary>
        /// When the core module is already loaded, its own Register export runs. Otherwise, if only
        /// the licensing module loaded, RegisterPI runs. The PI branch leaves available unchanged,
        /// so only the first branch can lead to a return of 1.
        /// </summary>
        public int Register(IntPtr hwnd)
        {
            if(available)
            {
                RegisterInternal();
            } else if(jaltazoPIModule != IntPtr.Zero) {
                RegisterAndLoad(hwnd);
            }
            // Even with the core module loaded, the result depends on the licensing module's
            // unlock state. For example, available true with IsUnlocked returning 0 yields false
            // and a return of 0.
            if (available) available = IsUnlocked() == 1;
            return available ? 1 : 0;
        }

        public string ColorPallete()
        {
            // The native pointer is read up to its first NUL byte and decoded as ANSI. This class
            // never frees it.
            IntPtr res = ColorPalleteInternal();
            return Marshal.PtrToStringAnsi(res);
        }

        public string GetDataClassFile()
        {
            IntPtr res = GetDataClassFileInternal();
            // The UTF-16 text is read up to its terminator, then encoded and decoded again with
            // the same Unicode encoding.
            string result = Encoding.Unicode.GetString(Encoding.Unicode.GetBytes(Marshal.PtrToStringUni(res)));
            // The text is cut at the first NUL character if one is present. For example,
            // "a.cls\0rest" becomes "a.cls", and a string without a NUL is returned whole.
            int index =  result.IndexOf('\0');
            if (index != -1)
            {
                result = result.Substring(0, index);
            }
            return result;
        }

        /// <summary>
        /// The BSTR lives only for the duration of the native call, so the native side must copy
        /// the path if it keeps it. The int result of OpenProjectInternal is discarded.
        /// </summary>
        public void OpenProject(string filePath, int shifted)
        {
            var srcPtr = Marshal.StringToBSTR(filePath);
            // Length counts UTF-16 characters, matching the BSTR contents. For example, "C:\a.prj"
            // passes 8.
            OpenProjectInternal(srcPtr, Convert.ToInt32(filePath.Length), shifted);
            Marshal.FreeBSTR(srcPtr);
        }
        public void SetProject(string filePath)
        {
            // This follows the same allocate, call and free sequence as OpenProject, but sends no
            // shifted flag.
            var srcPtr = Marshal.StringToBSTR(filePath);
            SetProjectInternal(srcPtr, Convert.ToInt32(filePath.Length));
            Marshal.FreeBSTR(srcPtr);
        }
        /// <summary>
        /// All six BSTRs are allocated before the single native call and freed after it returns.
        /// Each length is the managed character count, so none of the arguments may be null,
        /// because .Length would throw.
        /// </summary>
        public void DownloadIndexer(string s1,string s2, string s3, string s4, string s5, string s6)
        {
            var s1Ptr = Marshal.StringToBSTR(s1);
            var s2Ptr = Marshal.StringToBSTR(s2);
            var s3Ptr = Marshal.StringToBSTR(s3);
            var s4Ptr = Marshal.StringToBSTR(s4);
            var s5Ptr = Marshal.StringToBSTR(s5);
            var s6Ptr = Marshal.StringToBSTR(s6);
            DownloadIndexerInternal(s1Ptr, s1.Length, s2Ptr, s2.Length, s3Ptr, s3.Length, s4Ptr, s4.Length, s5Ptr, s5.Length, s6Ptr, s6.Length);
            Marshal.FreeBSTR(s1Ptr);
            Marshal.FreeBSTR(s2Ptr);
            Marshal.FreeBSTR(s3Ptr);
            Marshal.FreeBSTR(s4Ptr);
            Marshal.FreeBSTR(s5Ptr);
            Marshal.FreeBSTR(s6Ptr);
        }



        public void SetColorPallete(string val)
        {
            // ToCharArray adds no terminator, so the native side relies on the length argument.
            // For example, "abc" is passed as three characters and a length of 3.
            SetColorPalleteInternal(val.ToCharArray(), val.Length);
        }

        /// <summary>
        /// Only spawned instances free their core module, which is their own temporary copy. The
        /// singleton shares the process-wide module and never frees it here.
        /// </summary>
        public void Dispose()
        {
            if (IsSpawn)
            {
                Native.FreeLibrary(jaltazoModule);
            }
        }


        #region singleton
        /// <summary>
        /// Lazy&lt;T&gt; created from a factory defaults to thread-safe execution and publication,
        /// so concurrent first reads of Instance run the constructor, and with it Load, only once.
        /// </summary>
        private static readonly Lazy<JaltazoNative> lazy = new Lazy<JaltazoNative>(() => new JaltazoNative());

        public static JaltazoNative Instance
        {
            get { return lazy.Value; }
        }

        /// <summary>
        /// Each call builds a new object with its own private copy of the core module. The caller
        /// owns it and releases the module by calling Dispose.
        /// </summary>
        public static JaltazoNative SpawnInstance()
        {
            return new JaltazoNative(true);
        }

        #endregion

        /// <summary>
        /// Returns a directory, not a file name, and the caller appends the module names. The
        /// install directory wins if it already contains the core module. After that the host
        /// process kind decides between a fixed plugin bundle folder and this assembly's own
        /// folder. Each chosen folder except the first is appended to PATH so that the core
        /// module's dependent libraries can be found.
        /// </summary>
        private string GetModuleFileName()
        {
            if (File.Exists(Path.Combine(Registry.GetInstallDir(),coreFileName)))
            {
                return Registry.GetInstallDir();
            }
            if (Util.GetJaltazoKindFromRunningProcess() == JaltazoKind.Revit)
            {
                var result = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "Autodesk\\ApplicationPlugins\\jaltazo.revit.bundle\\Contents\\");
                // PATH grows with every call. Calling it again appends the same folder a second
                // time.
                Environment.SetEnvironmentVariable("PATH", Environment.GetEnvironmentVariable("PATH") + ";" + result);
                return result;
            }
            else
            {
                if (jaltazoModule == IntPtr.Zero)
                {
                    var result = Path.GetDirectoryName(typeof(JaltazoNative).Assembly.CodeBase.Replace("file:///", "")) + "\\";
                    Environment.SetEnvironmentVariable("PATH", Environment.GetEnvironmentVariable("PATH") + ";" + result);
                    return result;
                }
            }
            if (jaltazoModule == IntPtr.Zero)
            {
                var result = Registry.GetInstallDir() + "\\";
                Environment.SetEnvironmentVariable("PATH", Environment.GetEnvironmentVariable("PATH") + ";" + result);
                return result;
            }
            // Reached only when a core module is already loaded in a non-Revit host. The empty
            // string then makes Path.Combine resolve the module names against the current
            // directory.
            return "";
        }

        /// <summary>
        /// Chooses an id, a purchase address and a type number from the host process kind. Unknown
        /// hosts keep 0, an empty address and type 4, while ARES and FLUID share one set of values.
        /// The values go to the licensing module in order: poster id, purchase address, then type.
        /// This must run after Load has bound those three delegates.
        /// </summary>
        public void SetUpPI()
        {
            var jaltazoKind = Util.GetJaltazoKindFromRunningProcess();
            var id = 0;
            var uri = "";
            var uriType = 4u;
            if (jaltazoKind == JaltazoKind.Revit)
            {
                id = 1027;
                uri = "https://www.vendor.example/products/revit-plugin/#license";
                uriType = 2;
            }
            else if (jaltazoKind == JaltazoKind.Acad)
            {
                id = 1027;
                uri = "https://www.vendor.example/products/autocad-plugin/#license";
                uriType = 0;
            }
            else if (jaltazoKind == JaltazoKind.Sketchup)
            {
                id = 1027;
                uri = "https://www.vendor.example/products/sketchup-plugin/#license";
                uriType = 1;
            }
            else if (jaltazoKind == JaltazoKind.ARES)
            {
                id = 1027;
                uri = "https://www.vendor.example/products/cad-plugin/#license";
                uriType = 3;
            }
            else if (jaltazoKind == JaltazoKind.FLUID)
            {
                id = 1027;
                uri = "https://www.vendor.example/products/cad-plugin/#license";
                uriType = 3;
            }
            PosterId(id);
            // The BSTR is freed right after the call, so the licensing module must copy the
            // address if it needs it later.
            var urlPtr = Marshal.StringToBSTR(uri);
            PurchaseUri(urlPtr, Convert.ToInt32(uri.Length));
            Marshal.FreeBSTR(urlPtr);
            SecuredProgram(uriType);
        }

        /// <summary>
        /// This only asks the licensing module to register, forcing it and passing the owner
        /// window. Binding the core delegates happens in Load alone.
        /// </summary>
        public void RegisterAndLoad(IntPtr hwnd)
        {
            RegisterPI(true, hwnd);
        }

        
        /// <summary>
        /// Load runs in a fixed order: pick the directory, load and configure the licensing module,
        /// check the unlock state, load the core module, set available, then bind every export. Any
        /// exception along the way lands in the catch, which clears available.
        /// </summary>
        void Load()
        {
            // This makes repeated calls cheap once the core module handle is set.
            if (jaltazoModule != IntPtr.Zero)
            {
                return;
            }
            try
            {
                string file = GetModuleFileName();
                string modpath = Path.Combine(file, coreFileName);
                if (jaltazoPIModule == IntPtr.Zero) {
                    jaltazoPIModule = Native.LoadLibrary(Path.Combine(file, piFileName));
                }
                // When the licensing module cannot be loaded, this whole block is skipped and the
                // core module loads without any unlock check.
                if (jaltazoPIModule != IntPtr.Zero) {
                    RegisterPI = (RegisterPIInvoker)Marshal.GetDelegateForFunctionPointer(
                        Native.GetProcAddress(jaltazoPIModule, "Register"),
                        typeof(RegisterPIInvoker));
                    SecuredProgram = (SecuredProgramInvoker)Marshal.GetDelegateForFunctionPointer(
                        Native.GetProcAddress(jaltazoPIModule, "SecuredProgram"),
                        typeof(SecuredProgramInvoker));
                    PurchaseUri = (PurchaseUriInvoker)Marshal.GetDelegateForFunctionPointer(
                        Native.GetProcAddress(jaltazoPIModule, "PurchaseUri"),
                        typeof(PurchaseUriInvoker));
                    PosterId = (PosterIdInvoker)Marshal.GetDelegateForFunctionPointer(
                        Native.GetProcAddress(jaltazoPIModule, "PosterId"),
                        typeof(PosterIdInvoker));
                    IsUnlocked = (IsUnlockedInvoker)Marshal.GetDelegateForFunctionPointer(
                        Native.GetProcAddress(jaltazoPIModule, "IsUnlocked"),
                        typeof(IsUnlockedInvoker));
                    // Configuration comes before the unlock check so that the licensing module
                    // knows the host before answering.
                    SetUpPI();
                    // While locked, Load returns with available still false and every core
                    // delegate null. Register can later act through RegisterPI.
                    if(IsUnlocked() == 0)
                    {
                        return;
                    }
                }

                // Windows maps one path into a process only once. Copying the core module to a
                // random temporary name therefore gives this instance a separate module with its
                // own native state. The temp folder goes on PATH for the same dependency lookup as
                // the other folders.
                if (IsSpawn)
                {
                    string copy = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName());
                    Environment.SetEnvironmentVariable("PATH", Environment.GetEnvironmentVariable("PATH") + ";" + Path.GetTempPath());
                    // File.Copy throws if the source is missing. The catch then leaves available
                    // false.
                    File.Copy(modpath, copy);
                    modpath = copy;
                    jaltazoModule = Native.LoadLibrary(modpath);
                }
                else
                {
                    // GetModuleHandle reuses a copy of the module already loaded in the process
                    // without raising its reference count. LoadLibrary is used only when no such
                    // copy exists.
                    jaltazoModule = Native.GetModuleHandle(modpath);
                    if (jaltazoModule == IntPtr.Zero)
                    {
                        jaltazoModule = Native.LoadLibrary(modpath);
                    }
                }
                // A zero handle means LoadLibrary failed, so every core delegate stays null.
                if (jaltazoModule == IntPtr.Zero)
                {
                    available = false;
                    return;
                }
                // The flag is set before binding. If an export name is missing, GetProcAddress
                // yields zero, Marshal.GetDelegateForFunctionPointer throws ArgumentNullException,
                // and the catch clears the flag. Fields bound before that point keep their
                // delegates.
                available = true;

                // Every binding below looks up an export by its exact name in the core module.
                // Renaming either the native export or the string here breaks that lookup.
                ClearFaces = (ClearFacesInvoker)Marshal.GetDelegateForFunctionPointer(
                    Native.GetProcAddress(jaltazoModule, "ClearFaces"),
                    typeof(ClearFacesInvoker));
        
                AddFace = (AddFaceInvoker)Marshal.GetDelegateForFunctionPointer(
                    Native.GetProcAddress(jaltazoModule, "AddFace"),
                    typeof(AddFaceInvoker));

                GetScale = (GetScaleInvoker)Marshal.GetDelegateForFunctionPointer(
                    Native.GetProcAddress(jaltazoModule, "GetScale"),
                    typeof(GetScaleInvoker));

                IsFiltered = (IsFilteredInvoker)Marshal.GetDelegateForFunctionPointer(
                    Native.GetProcAddress(jaltazoModule, "IsFiltered"),
                    typeof(IsFilteredInvoker));

                IsFilterReverse = (IsFilterReverseInvoker)Marshal.GetDelegateForFunctionPointer(
                           Native.GetProcAddress(jaltazoModule, "IsFilterReverse"),
                           typeof(IsFilterReverseInvoker));

                OpenProgress = (OpenProgressInvoker)Marshal.GetDelegateForFunctionPointer(
                    Native.GetProcAddress(jaltazoModule, "OpenProgress"),
                    typeof(OpenProgressInvoker));

                IsAlive = (IsAliveInvoker)Marshal.GetDelegateForFunctionPointer(
                    Native.GetProcAddress(jaltazoModule, "IsAlive"),
                    typeof(IsAliveInvoker));

                GetPointCount = (GetPointCountInvoker)Marshal.GetDelegateForFunctionPointer(
                          Native.GetProcAddress(jaltazoModule, "GetPointCount"),
                          typeof(GetPointCountInvoker));
                GetSkeletPointCount = (GetSkeletPointCountInvoker)Marshal.GetDelegateForFunctionPointer(
                          Native.GetProcAddress(jaltazoModule, "GetSkeletPointCount"),
                          typeof(GetSkeletPointCountInvoker));
                GetShownPointCount = (GetShownPointCountInvoker)Marshal.GetDelegateForFunctionPointer(
                          Native.GetProcAddress(jaltazoModule, "GetShownPointCount"),
                          typeof(GetShownPointCountInvoker));
                SetPointCountThreshold = (SetPointCountThresholdInvoker)Marshal.GetDelegateForFunctionPointer(
                          Native.GetProcAddress(jaltazoModule, "SetPointCountThreshold"),
                          typeof(SetPointCountThresholdInvoker));
                SetPointCountSkeletThreshold = (SetPointCountSkeletThresholdInvoker)Marshal.GetDelegateForFunctionPointer(
                          Native.GetProcAddress(jaltazoModule, "SetPointCountSkeletThreshold"),
                          typeof(SetPointCountSkeletThresholdInvoker));
                SetSkeletDensityPercent = (SetSkeletDensityPercentInvoker)Marshal.GetDelegateForFunctionPointer(
                          Native.GetProcAddress(jaltazoModule, "SetSkeletDensityPercent"),
                          typeof(SetSkeletDensityPercentInvoker));
                GetPointCountThreshold = (GetPointCountThresholdInvoker)Marshal.GetDelegateForFunctionPointer(
                          Native.GetProcAddress(jaltazoModule, "GetPointCountThreshold"),
                          typeof(GetPointCountThresholdInvoker));
                GetPointCountSkeletThreshold = (GetPointCountSkeletThresholdInvoker)Marshal.GetDelegateForFunctionPointer(
                          Native.GetProcAddress(jaltazoModule, "GetPointCountSkeletThreshold"),
                          typeof(GetPointCountSkeletThresholdInvoker));
                GetSkeletDensityPercent = (GetSkeletDensityPercentInvoker)Marshal.GetDelegateForFunctionPointer(
                          Native.GetProcAddress(jaltazoModule, "GetSkeletDensityPercent"),
                          typeof(GetSkeletDensityPercentInvoker));
                ApplyFilter = (ApplyFilterInvoker)Marshal.GetDelegateForFunctionPointer(
                    Native.GetProcAddress(jaltazoModule, "ApplyFilter"),
                    typeof(ApplyFilterInvoker));

                PointSize = (PointSizeInvoker)Marshal.GetDelegateForFunctionPointer(
                    Native.GetProcAddress(jaltazoModule, "PointSize"),
                    typeof(PointSizeInvoker));

                Transparency = (TransparencyInvoker)Marshal.GetDelegateForFunctionPointer(
                    Native.GetProcAddress(jaltazoModule, "Transparency"),
                    typeof(TransparencyInvoker));

                SetPointSize = (SetPointSizeInvoker)Marshal.GetDelegateForFunctionPointer(
                    Native.GetProcAddress(jaltazoModule, "SetPointSize"),
                    typeof(SetPointSizeInvoker));

                SetInspectionBuffer = (SetInspectionBufferInvoker)Marshal.GetDelegateForFunctionPointer(
                    Native.GetProcAddress(jaltazoModule, "SetInspectionBuffer"),
                    typeof(SetInspectionBufferInvoker));

                InspectionBuffer = (InspectionBufferInvoker)Marshal.GetDelegateForFunctionPointer(
                   Native.GetProcAddress(jaltazoModule, "InspectionBuffer"),
                   typeof(InspectionBufferInvoker));

                QCT1 = (QCT1Invoker)Marshal.GetDelegateForFunctionPointer(
                   Native.GetProcAddress(jaltazoModule, "QCT1"),
                   typeof(QCT1Invoker));

                QCT2 = (QCT2Invoker)Marshal.GetDelegateForFunctionPointer(
                   Native.GetProcAddress(jaltazoModule, "QCT2"),
                   typeof(QCT2Invoker));

                QCT3 = (QCT3Invoker)Marshal.GetDelegateForFunctionPointer(
                   Native.GetProcAddress(jaltazoModule, "QCT3"),
                   typeof(QCT3Invoker));


                QCT1Color = (QCT1ColorInvoker)Marshal.GetDelegateForFunctionPointer(
                   Native.GetProcAddress(jaltazoModule, "QCT1Color"),
                   typeof(QCT1ColorInvoker));

                QCT2Color = (QCT2ColorInvoker)Marshal.GetDelegateForFunctionPointer(
                   Native.GetProcAddress(jaltazoModule, "QCT2Color"),
                   typeof(QCT2ColorInvoker));

                QCT3Color = (QCT3ColorInvoker)Marshal.GetDelegateForFunctionPointer(
                   Native.GetProcAddress(jaltazoModule, "QCT3Color"),
                   typeof(QCT3ColorInvoker));

                QCT4Color = (QCT4ColorInvoker)Marshal.GetDelegateForFunctionPointer(
                   Native.GetProcAddress(jaltazoModule, "QCT4Color"),
                   typeof(QCT4ColorInvoker));

                SetQCT1 = (SetQCT1Invoker)Marshal.GetDelegateForFunctionPointer(
                   Native.GetProcAddress(jaltazoModule, "SetQCT1"),
                   typeof(SetQCT1Invoker));

                SetQCT2 = (SetQCT2Invoker)Marshal.GetDelegateForFunctionPointer(
                   Native.GetProcAddress(jaltazoModule, "SetQCT2"),
                   typeof(SetQCT2Invoker));

                SetQCT3 = (SetQCT3Invoker)Marshal.GetDelegateForFunctionPointer(
                   Native.GetProcAddress(jaltazoModule, "SetQCT3"),
                   typeof(SetQCT3Invoker));

                SetQCT1Color = (SetQCT1ColorInvoker)Marshal.GetDelegateForFunctionPointer(
                   Native.GetProcAddress(jaltazoModule, "SetQCT1Color"),
                   typeof(SetQCT1ColorInvoker));

                SetQCT2Color = (SetQCT2ColorInvoker)Marshal.GetDelegateForFunctionPointer(
                   Native.GetProcAddress(jaltazoModule, "SetQCT2Color"),
                   typeof(SetQCT2ColorInvoker));

                SetQCT3Color = (SetQCT3ColorInvoker)Marshal.GetDelegateForFunctionPointer(
                   Native.GetProcAddress(jaltazoModule, "SetQCT3Color"),
                   typeof(SetQCT3ColorInvoker));

                SetQCT4Color = (SetQCT4ColorInvoker)Marshal.GetDelegateForFunctionPointer(
                   Native.GetProcAddress(jaltazoModule, "SetQCT4Color"),
                   typeof(SetQCT4ColorInvoker));

                SetInspectionBuffer = (SetInspectionBufferInvoker)Marshal.GetDelegateForFunctionPointer(
                Native.GetProcAddress(jaltazoModule, "SetInspectionBuffer"),
                typeof(SetInspectionBufferInvoker));

                SetInspectionDistance = (SetInspectionDistanceInvoker)Marshal.GetDelegateForFunctionPointer(
                    Native.GetProcAddress(jaltazoModule, "SetInspectionDistance"),
                    typeof(SetInspectionDistanceInvoker));

                InspectionDistance = (InspectionDistanceInvoker)Marshal.GetDelegateForFunctionPointer(
                Native.GetProcAddress(jaltazoModule, "InspectionDistance"),
                typeof(InspectionDistanceInvoker));

                SetTransparency = (SetTransparencyInvoker)Marshal.GetDelegateForFunctionPointer(
                    Native.GetProcAddress(jaltazoModule, "SetTransparency"),
                    typeof(SetTransparencyInvoker));

                ColorType = (ColorTypeInvoker)Marshal.GetDelegateForFunctionPointer(
                    Native.GetProcAddress(jaltazoModule, "ColorType"),
                    typeof(ColorTypeInvoker));

                ColorCount = (ColorCountInvoker)Marshal.GetDelegateForFunctionPointer(
                    Native.GetProcAddress(jaltazoModule, "ColorCount"),
                    typeof(ColorCountInvoker));

                NaturalBreaks = (NaturalBreaksInvoker)Marshal.GetDelegateForFunctionPointer(
                    Native.GetProcAddress(jaltazoModule, "NaturalBreaks"),
                    typeof(NaturalBreaksInvoker));

                IntervalNumber = (IntervalNumberInvoker)Marshal.GetDelegateForFunctionPointer(
                    Native.GetProcAddress(jaltazoModule, "IntervalNumber"),
                    typeof(IntervalNumberInvoker));

                ColorPalleteInternal = (ColorPalleteInvoker)Marshal.GetDelegateForFunctionPointer(
                    Native.GetProcAddress(jaltazoModule, "ColorPallete"),
                    typeof(ColorPalleteInvoker));

                GetDataClassFileInternal = (GetDataClassFileInvoker)Marshal.GetDelegateForFunctionPointer(
                    Native.GetProcAddress(jaltazoModule, "GetDataClassFile"),
                    typeof(GetDataClassFileInvoker));

                SetNaturalBreaks = (SetNaturalBreaksInvoker)Marshal.GetDelegateForFunctionPointer(
                   Native.GetProcAddress(jaltazoModule, "SetNaturalBreaks"),
                   typeof(SetNaturalBreaksInvoker));

                ReColor = (ReColorInvoker)Marshal.GetDelegateForFunctionPointer(
                   Native.GetProcAddress(jaltazoModule, "ReColor"),
                   typeof(ReColorInvoker));

                IntervalCountByPercent = (IntervalCountByPercentInvoker)Marshal.GetDelegateForFunctionPointer(
                   Native.GetProcAddress(jaltazoModule, "IntervalCountByPercent"),
                   typeof(IntervalCountByPercentInvoker));

                SetIntervalCountByPercent = (SetIntervalCountByPercentInvoker)Marshal.GetDelegateForFunctionPointer(
                   Native.GetProcAddress(jaltazoModule, "SetIntervalCountByPercent"),
                   typeof(SetIntervalCountByPercentInvoker));

                SetColorPalleteInternal = (SetColorPalleteInvoker)Marshal.GetDelegateForFunctionPointer(
                   Native.GetProcAddress(jaltazoModule, "SetColorPallete"),
                   typeof(SetColorPalleteInvoker));

                SetColorPlaneDepthPercent = (SetColorPlaneDepthPercentInvoker)Marshal.GetDelegateForFunctionPointer(
                   Native.GetProcAddress(jaltazoModule, "SetColorPlaneDepthPercent"),
                   typeof(SetColorPlaneDepthPercentInvoker));

                ColorPlaneDepthPercent = (ColorPlaneDepthPercentInvoker)Marshal.GetDelegateForFunctionPointer(
                   Native.GetProcAddress(jaltazoModule, "ColorPlaneDepthPercent"),
                   typeof(ColorPlaneDepthPercentInvoker));

                SetColorPlaneFlip = (SetColorPlaneFlipInvoker)Marshal.GetDelegateForFunctionPointer(
                   Native.GetProcAddress(jaltazoModule, "SetColorPlaneFlip"),
                   typeof(SetColorPlaneFlipInvoker));

                SetColorPlane = (SetColorPlaneInvoker)Marshal.GetDelegateForFunctionPointer(
                   Native.GetProcAddress(jaltazoModule, "SetColorPlane"),
                   typeof(SetColorPlaneInvoker));

                IsOpen = (IsOpenInvoker)Marshal.GetDelegateForFunctionPointer(
                   Native.GetProcAddress(jaltazoModule, "IsOpen"),
                   typeof(IsOpenInvoker));

                DownloadIndexerInternal = (DownloadIndexerInvoker)Marshal.GetDelegateForFunctionPointer(
                   Native.GetProcAddress(jaltazoModule, "DownloadIndexer"),
                   typeof(DownloadIndexerInvoker));

                PlaneColorFixedSizeEnabled = (PlaneColorFixedSizeEnabledInvoker)Marshal.GetDelegateForFunctionPointer(
                   Native.GetProcAddress(jaltazoModule, "PlaneColorFixedSizeEnabled"),
                   typeof(PlaneColorFixedSizeEnabledInvoker));

                SetPlaneColorFixedSizeEnabled = (SetPlaneColorFixedSizeEnabledInvoker)Marshal.GetDelegateForFunctionPointer(
                   Native.GetProcAddress(jaltazoModule, "SetPlaneColorFixedSizeEnabled"),
                   typeof(SetPlaneColorFixedSizeEnabledInvoker));

                PlaneColorFixedSize = (PlaneColorFixedSizeInvoker)Marshal.GetDelegateForFunctionPointer(
                   Native.GetProcAddress(jaltazoModule, "PlaneColorFixedSize"),
                   typeof(PlaneColorFixedSizeInvoker));

                SetPlaneColorFixedSize = (SetPlaneColorFixedSizeInvoker)Marshal.GetDelegateForFunctionPointer(
                   Native.GetProcAddress(jaltazoModule, "SetPlaneColorFixedSize"),
                   typeof(SetPlaneColorFixedSizeInvoker));

                GetScanPos = (GetScanPosInvoker)Marshal.GetDelegateForFunctionPointer(
                   Native.GetProcAddress(jaltazoModule, "GetScanPos"),
                   typeof(GetScanPosInvoker));

                GetScanIntensityRanges = (GetScanIntensityRangesInvoker)Marshal.GetDelegateForFunctionPointer(
                   Native.GetProcAddress(jaltazoModule, "GetScanIntensityRanges"),
                   typeof(GetScanIntensityRangesInvoker));

                Intensities = (IntensitiesInvoker)Marshal.GetDelegateForFunctionPointer(
                         Native.GetProcAddress(jaltazoModule, "Intensities"),
                         typeof(IntensitiesInvoker));

                Offsets = (OffsetsInvoker)Marshal.GetDelegateForFunctionPointer(
                         Native.GetProcAddress(jaltazoModule, "Offsets"),
                         typeof(OffsetsInvoker));

                SetShifted = (SetShiftedInvoker)Marshal.GetDelegateForFunctionPointer(
                  Native.GetProcAddress(jaltazoModule, "SetShifted"),
                  typeof(SetShiftedInvoker));

                IsShifted = (IsShiftedInvoker)Marshal.GetDelegateForFunctionPointer(
                   Native.GetProcAddress(jaltazoModule, "IsShifted"),
                   typeof(IsShiftedInvoker));

                GetDataClassVisiblePontCount = (GetDataClassVisiblePontCountInvoker)Marshal.GetDelegateForFunctionPointer(
                         Native.GetProcAddress(jaltazoModule, "GetDataClassVisiblePontCount"),
                         typeof(GetDataClassVisiblePontCountInvoker));

                GetFeatureExtractionParams = (GetFeatureExtractionParamsInvoker)Marshal.GetDelegateForFunctionPointer(
                   Native.GetProcAddress(jaltazoModule, "GetFeatureExtractionParams"),
                   typeof(GetFeatureExtractionParamsInvoker));

                GetDefaultFeatureExtractionParams = (GetDefaultFeatureExtractionParamsInvoker)Marshal.GetDelegateForFunctionPointer(
                   Native.GetProcAddress(jaltazoModule, "GetDefaultFeatureExtractionParams"),
                   typeof(GetDefaultFeatureExtractionParamsInvoker));

                SetFeatureExtractionParams = (SetFeatureExtractionParamsInvoker)Marshal.GetDelegateForFunctionPointer(
                   Native.GetProcAddress(jaltazoModule, "SetFeatureExtractionParams"),
                   typeof(SetFeatureExtractionParamsInvoker));

                OpenProjectWizard = (OpenProjectWizardInvoker)Marshal.GetDelegateForFunctionPointer(
                   Native.GetProcAddress(jaltazoModule, "OpenProjectWizard"),
                   typeof(OpenProjectWizardInvoker));

                CloseProject = (CloseProjectInvoker)Marshal.GetDelegateForFunctionPointer(
                   Native.GetProcAddress(jaltazoModule, "CloseProject"),
                   typeof(CloseProjectInvoker));

                // Bound to the private field so that callers go through OpenProject, which manages
                // the BSTR.
                OpenProjectInternal = (OpenProjectInvoker)Marshal.GetDelegateForFunctionPointer(
                         Native.GetProcAddress(jaltazoModule, "OpenProject"),
                         typeof(OpenProjectInvoker));

                DoFilter = (DoFilterInvoker)Marshal.GetDelegateForFunctionPointer(
                       Native.GetProcAddress(jaltazoModule, "DoFilter"),
                       typeof(DoFilterInvoker));

                ResetFilter = (ResetFilterInvoker)Marshal.GetDelegateForFunctionPointer(
                         Native.GetProcAddress(jaltazoModule, "ResetFilter"),
                         typeof(ResetFilterInvoker));

                GetWorkingPoints = (GetWorkingPointsInvoker)Marshal.GetDelegateForFunctionPointer(
                           Native.GetProcAddress(jaltazoModule, "GetWorkingPoints"),
                           typeof(GetWorkingPointsInvoker));

                GetWorkingColors = (GetWorkingColorsInvoker)Marshal.GetDelegateForFunctionPointer(
                           Native.GetProcAddress(jaltazoModule, "GetWorkingColors"),
                           typeof(GetWorkingColorsInvoker));

                GetWorkingIntens = (GetWorkingIntensInvoker)Marshal.GetDelegateForFunctionPointer(
                Native.GetProcAddress(jaltazoModule, "GetWorkingIntens"),
                typeof(GetWorkingIntensInvoker));

                // Uses the export named Register in the core module, distinct from the licensing
                // module's Register bound earlier.
                RegisterInternal = (RegisterInvoker)Marshal.GetDelegateForFunctionPointer(
                       Native.GetProcAddress(jaltazoModule, "Register"),
                       typeof(RegisterInvoker));

                // IsAvailable reads this field and treats a null value as 0.
                isA = (IsAInvoker)Marshal.GetDelegateForFunctionPointer(
                   Native.GetProcAddress(jaltazoModule, "IsA"),
                   typeof(IsAInvoker));

                ReadChunk = (ReadChunkInvoker)Marshal.GetDelegateForFunctionPointer(
                  Native.GetProcAddress(jaltazoModule, "ReadChunk"),
                  typeof(ReadChunkInvoker));

                SetProjectInternal = (SetProjectInvoker)Marshal.GetDelegateForFunctionPointer(
                    Native.GetProcAddress(jaltazoModule, "SetProject"),
                    typeof(SetProjectInvoker));

                SetHWND = (SetHWNDInvoker)Marshal.GetDelegateForFunctionPointer(
                    Native.GetProcAddress(jaltazoModule, "SetHWND"),
                    typeof(SetHWNDInvoker));

                GetColorForPoint = (GetColorForPointInvoker)Marshal.GetDelegateForFunctionPointer(
                Native.GetProcAddress(jaltazoModule, "GetColorForPoint"),
                typeof(GetColorForPointInvoker));

                LicenseDaysLeft = (LicenseDaysLeftInvoker)Marshal.GetDelegateForFunctionPointer(
                Native.GetProcAddress(jaltazoModule, "LicenseDaysLeft"),
                typeof(LicenseDaysLeftInvoker));

                GetGradientColorForPoint = (GetGradientColorForPointInvoker)Marshal.GetDelegateForFunctionPointer(
                      Native.GetProcAddress(jaltazoModule, "GetGradientColorForPoint"),
                      typeof(GetGradientColorForPointInvoker));
            }
            catch (Exception)
            {
                // Any failure during directory lookup, loading, copying or binding ends here. The
                // result is reported only through the available flag and never rethrown.
                available = false;
            }
        }
    }
}
