/*
 * Central access to Windows registry settings and per-product folders. The host process name,
 * through Util.GetJaltazoKindFromRunningProcess, picks the product. The product then picks the
 * HKEY_LOCAL_MACHINE key for the install path and version, or the subfolder under ProgramData or
 * AppData. SetChoise and GetChoise handle user settings under HKEY_CURRENT_USER with the subkey
 * paths and names declared here. Because this class shares its name with Microsoft.Win32.Registry,
 * calls to the system class are written fully qualified.
 */
using System;
using System.IO;
using Microsoft.Win32;

using Jaltazo.Common.Enumerations;

namespace Jaltazo.Common
{
    public static class Registry
    {
        /// <summary>
        /// Subkey paths relative to a hive. fileFormatKey names the same key that Formats opens
        /// directly.
        /// </summary>
        public const string cacheKey = @"SOFTWARE\Jaltazo\Shared\Cache";
        public const string vectorizationKey = @"SOFTWARE\Jaltazo\Shared\Vectorizing";
        public const string deformationKey = @"SOFTWARE\Jaltazo\Shared\Deformation";
        public const string imageKey = @"SOFTWARE\Jaltazo\Shared\Image";
        public const string fileFormatKey = @"SOFTWARE\Jaltazo\Shared\FileFormat";

        public const string devKey = @"SOFTWARE\Jaltazo\Shared\Dev";

        /// <summary>
        /// Name strings for stored settings. The string text, not the constant name, is what gets
        /// written and looked up, so changing it loses values saved under the old text.
        /// </summary>
        public const string sysvarDoUCSVBeforeRect = "DoUCSVBeforeRect";
        public const string sysvarShowSkeletInFilter = "ShowSkeletInFilter";
        public const string sysvarOffsetByUCSZ = "OffsetByUCSZ";
        public const string sysvarShowCloud = "ShowCloud";
        public const string sysvarCountPointsOnlyInFilter = "CountPointsOnlyInFilter";
        public const string sysvarShowAllOnCrop = "ShowAllOnCrop";

        public const string cacheProjectPath = "ProjectPath";
        public const string cacheVerbose = "Verbose";
        public const string cacheFilePath = "FilePath";
        public const string cacheCheckFreeSpace = "CheckFreeSpace";
        /// <summary>
        /// These strings must match saved entries character for character, so they stay exactly as
        /// written.
        /// </summary>
        public const string cacheErrTol = "Error_Tollerance";
        public const string cacheAreaType = "AreaType";
        public const string cacheSegLen = "Poly_Lenght_Factor";
        public const string cacheExportPath = "ExportPath";
        public const string cacheMaxPts = "MaxPts";
        public const string cacheGridSize = "GridSize";
        public const string cacheSmoothImage = "SmoothImage";
        public const string cacheRibbonState = "RibbonState";
        public const string cacheToolBarPos = "ToolBarPos";
        public const string cacheDeviance = "Deviance";
        public const string cacheInterval = "Interval";
        public const string cacheFuzz = "Fuzz";
        public const string cacheJoinType = "JoinType";
        public const string cacheIntervalSize = "IntervalSize";
        public const string cacheLegend = "Legend";
        public const string cacheScale = "Scale";
        /// <summary>
        /// The defaults are strings because GetChoise takes and returns string values.
        /// </summary>
        public const string cacheDevianceDefault = "1";
        public const string cacheIntervalDefault = "5";
        public const string cacheIntervalSizeDefault = "1";

        /// <summary>
        /// Same text as the value name that Help reads directly from the product HKEY_LOCAL_MACHINE
        /// keys.
        /// </summary>
        public const string OnlineHelp = "OnlineHelp";
        public const string SPMSize = "SPMSize";
        public const string ClipInClip = "ClipInClip";

		public const string BatchCurrent = "BatchCurrent";
		public const string BatchCenter = "BatchCenter";
		public const string BatchBack = "BatchBack";
		public const string BatchForward = "BatchForward";

        public const string showRevitTutorial = "showRevitTutorial";
        public const string showAcadTutorial = "showAcadTutorial";
        public const string showAresTutorial = "showAresTutorial";
        public const string showFLUIDTutorial = "showFLUIDTutorial";
        public const string showSketchupTutorial = "showSketchupTutorial";

        /// <summary>
        /// Writes a string value under HKEY_CURRENT_USER\path, creating the subkey if needed. The
        /// key is closed right after the write.
        /// </summary>
        static public void SetChoise(string path, string key, string value)
        {
            RegistryKey root = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(path);
            if (root != null)
            {
                root.SetValue(key, value);
                root.Close();
            }
        }
        /// <summary>
        /// Opens the subkey read-only under rkey, or under HKEY_CURRENT_USER when rkey is null.
        /// Returns def when the subkey or the value is missing. The value is cast to string, so a
        /// value stored with a non-string registry type, such as a DWORD, throws
        /// InvalidCastException.
        /// </summary>
        static public string GetChoise(string path, string key, string def = "", RegistryKey rkey = null)
        {
            string value = def;
            if (rkey == null)
                rkey = Microsoft.Win32.Registry.CurrentUser;
            RegistryKey root = rkey.OpenSubKey(path, false);
            if (root != null)
            {
                value = (string)root.GetValue(key, def);
                root.Close();
            }
            return value;
        }
        static public string GetColorPalletesDir()
        {
            // Under GstarCAD, the palettes are read from the plugin bundle below the host's base
            // directory.
            if (Util.GetJaltazoKindFromRunningProcess() == JaltazoKind.GstarCAD)
            {
                return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "plugins\\jaltazo.bundle\\contents\\resources\\ColorPalettes\\");
            }
            else
            {
                // The Common kind is requested explicitly, so every other host shares one folder,
                // ...\Jaltazo\Common\ColorPalettes under ProgramData.
                return System.IO.Path.Combine(GetProgramData(JaltazoKind.Common), "ColorPalettes");
            }
        }
        /// <summary>
        /// If no install path is found, this returns just the relative "ScaleBar".
        /// </summary>
        static public string GetScaleBarDir()
        {
            return Path.Combine(GetInstallDir(), "ScaleBar");
        }
        /// <summary>
        /// The parameterless overloads resolve the product from the process name on each call. A
        /// process not listed in Util gets the Common kind, which means the Common folders and an
        /// empty install path and version.
        /// </summary>
        static public string GetProgramData()
        {
            return GetSpecialFolder(Util.GetJaltazoKindFromRunningProcess(), Environment.SpecialFolder.CommonApplicationData);
        }
        static public string GetUserData()
        {
            return GetSpecialFolder(Util.GetJaltazoKindFromRunningProcess(), Environment.SpecialFolder.ApplicationData);
        }
        static public string GetVersion()
        {
            return GetVersion(Util.GetJaltazoKindFromRunningProcess());
        }
        static public string GetInstallDir()
        {
            return GetInstallDir(Util.GetJaltazoKindFromRunningProcess());
        }
        /// <summary>
        /// Reads the Path value from HKEY_LOCAL_MACHINE\SOFTWARE\Jaltazo\&lt;product name&gt;; for
        /// Acad that is SOFTWARE\Jaltazo\Jaltazo for AutoCAD. GstarCAD and Common have no key and
        /// give an empty string. So do a missing key, a missing value, or any exception during the
        /// read.
        /// </summary>
        static public string GetInstallDir(JaltazoKind kind)
        {
            object oDir = null;
            try
            {
                switch (kind)
                {
                    case JaltazoKind.Indexer:
                        oDir = Microsoft.Win32.Registry.GetValue(Microsoft.Win32.Registry.LocalMachine.Name + "\\" + Const.IndexerKey, Const.PathString, "");
                        break;
                    case JaltazoKind.Sketchup:
                        oDir = Microsoft.Win32.Registry.GetValue(Microsoft.Win32.Registry.LocalMachine.Name + "\\" + Const.SketchupKey, Const.PathString, "");
                        break;
                    case JaltazoKind.Revit:
                        oDir = Microsoft.Win32.Registry.GetValue(Microsoft.Win32.Registry.LocalMachine.Name + "\\" + Const.RevitKey, Const.PathString, "");
                        break;
                    case JaltazoKind.ARES:
                        oDir = Microsoft.Win32.Registry.GetValue(Microsoft.Win32.Registry.LocalMachine.Name + "\\" + Const.ARESKey, Const.PathString, "");
                        break;
                    case JaltazoKind.FLUID:
                        oDir = Microsoft.Win32.Registry.GetValue(Microsoft.Win32.Registry.LocalMachine.Name + "\\" + Const.FLUIDKey, Const.PathString, "");
                        break;
                    case JaltazoKind.Acad:
                        oDir = Microsoft.Win32.Registry.GetValue(Microsoft.Win32.Registry.LocalMachine.Name + "\\" + Const.AcadKey, Const.PathString, "");
                        break;
                    case JaltazoKind.DraftSight:
                        oDir = Microsoft.Win32.Registry.GetValue(Microsoft.Win32.Registry.LocalMachine.Name + "\\" + Const.DraftSightKey, Const.PathString, "");
                        break;
                    case JaltazoKind.Corel:
                        oDir = Microsoft.Win32.Registry.GetValue(Microsoft.Win32.Registry.LocalMachine.Name + "\\" + Const.CorelKey, Const.PathString, "");
                        break;
                    case JaltazoKind.Browser:
                        oDir = Microsoft.Win32.Registry.GetValue(Microsoft.Win32.Registry.LocalMachine.Name + "\\" + Const.BrowserKey, Const.PathString, "");
                        break;
                    default:
                        return "";
                }

                // Registry.GetValue returns null when the subkey is absent, and that case becomes
                // an empty string here.
                return oDir != null ? (string)oDir : "";
            }
            catch
            {
                return "";
            }
        }
        /// <summary>
        /// Uses the same key layout as GetInstallDir but reads the Version value. Browser, GstarCAD
        /// and Common give an empty string. There is no try block, so read errors propagate, and a
        /// missing subkey returns null rather than an empty string.
        /// </summary>
        static public string GetVersion(JaltazoKind kind)
        {
            switch (kind)
            {
                case JaltazoKind.Indexer:
                    return (string)Microsoft.Win32.Registry.GetValue(Microsoft.Win32.Registry.LocalMachine.Name + "\\" + Const.IndexerKey, Const.VersionString, "");
                case JaltazoKind.Sketchup:
                    return (string)Microsoft.Win32.Registry.GetValue(Microsoft.Win32.Registry.LocalMachine.Name + "\\" + Const.SketchupKey, Const.VersionString, "");
                case JaltazoKind.Revit:
                    return (string)Microsoft.Win32.Registry.GetValue(Microsoft.Win32.Registry.LocalMachine.Name + "\\" + Const.RevitKey, Const.VersionString, "");
                case JaltazoKind.ARES:
                    return (string)Microsoft.Win32.Registry.GetValue(Microsoft.Win32.Registry.LocalMachine.Name + "\\" + Const.ARESKey, Const.VersionString, "");
                case JaltazoKind.FLUID:
                    return (string)Microsoft.Win32.Registry.GetValue(Microsoft.Win32.Registry.LocalMachine.Name + "\\" + Const.FLUIDKey, Const.VersionString, "");
                case JaltazoKind.Acad:
                    return (string)Microsoft.Win32.Registry.GetValue(Microsoft.Win32.Registry.LocalMachine.Name + "\\" + Const.AcadKey, Const.VersionString, "");
                case JaltazoKind.DraftSight:
                    return (string)Microsoft.Win32.Registry.GetValue(Microsoft.Win32.Registry.LocalMachine.Name + "\\" + Const.DraftSightKey, Const.VersionString, "");
                case JaltazoKind.Corel:
                    return (string)Microsoft.Win32.Registry.GetValue(Microsoft.Win32.Registry.LocalMachine.Name + "\\" + Const.CorelKey, Const.VersionString, "");
                default:
                    return "";
            }
        }

        /// <summary>
        /// These methods only compute paths and create no folders, so a directory must exist before
        /// anything is written there.
        /// </summary>
        static public string GetProgramData(JaltazoKind kind)
        {
            return GetSpecialFolder(kind, Environment.SpecialFolder.CommonApplicationData);
        }
        static public string GetUserData(JaltazoKind kind)
        {
            return GetSpecialFolder(kind, Environment.SpecialFolder.ApplicationData);
        }
        /// <summary>
        /// Builds &lt;special folder&gt;\Jaltazo\&lt;product name&gt;. Example: ApplicationData
        /// under Revit gives ...\Roaming\Jaltazo\Jaltazo for Revit. Browser, GstarCAD and Common
        /// share the "Common" folder.
        /// </summary>
        static private string GetSpecialFolder(JaltazoKind kind, Environment.SpecialFolder specialFolder)
        {
            switch (kind)
            {
                case JaltazoKind.Indexer:
                    return Path.Combine(Environment.GetFolderPath(specialFolder), "Jaltazo", Const.ProductIndexer);
                case JaltazoKind.Sketchup:
                    return Path.Combine(Environment.GetFolderPath(specialFolder), "Jaltazo", Const.ProductSketchUp);
                case JaltazoKind.Revit:
                    return Path.Combine(Environment.GetFolderPath(specialFolder), "Jaltazo", Const.ProductRevit);
                case JaltazoKind.ARES:
                    return Path.Combine(Environment.GetFolderPath(specialFolder), "Jaltazo", Const.ProductARES);
                case JaltazoKind.FLUID:
                    return Path.Combine(Environment.GetFolderPath(specialFolder), "Jaltazo", Const.ProductFLUID);
                case JaltazoKind.DraftSight:
                    return Path.Combine(Environment.GetFolderPath(specialFolder), "Jaltazo", Const.ProductDraftSight);
                case JaltazoKind.Corel:
                    return Path.Combine(Environment.GetFolderPath(specialFolder), "Jaltazo", Const.ProductCorel);
                case JaltazoKind.Acad:
                    return Path.Combine(Environment.GetFolderPath(specialFolder), "Jaltazo", Const.ProductACAD);
                default:
                    return Path.Combine(Environment.GetFolderPath(specialFolder), "Jaltazo", "Common");
            }
        }
    }
}
