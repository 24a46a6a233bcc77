// Stands in for ARES running the plug-in: sets the install folders as the installer does, loads
// the plug-in's native half (the stand-in library beside this program), starts and stops the
// managed half, and calls the plug-in's service as the point-cloud viewer does.
using System;
using System.IO;
using Jaltazo.ARES.Managed;
using Jaltazo.Common;
using Jaltazo.Common.Enumerations;
using Jaltazo.Common.Generics;
using Jaltazo.Common.Services;
using Jaltazo.Common.Services.ARES;
using Jaltazo.Common.Services.Browser;
using Jaltazo.Common.Win32;

namespace AresHost
{
    public static class Host
    {
        public const string NativeHalf = "Jaltazo.ARES_4.03_15.tx";

        static IntPtr module;

        /// <summary>
        /// The folder this program was built to, also when a test runner runs a shadow copy.
        /// </summary>
        public static string Folder
        {
            get { return Path.GetDirectoryName(new Uri(typeof(Host).Assembly.CodeBase).LocalPath); }
        }

        /// <summary>
        /// The install folders of the plug-in and of the viewer point at this program's folder,
        /// where the build puts the native half and the viewer stand-in.
        /// </summary>
        public static void SetInstallFolders()
        {
            foreach (var key in new[] { Jaltazo.Common.Const.ARESKey, Jaltazo.Common.Const.BrowserKey })
            {
                using (var root = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(key))
                {
                    root.SetValue(Jaltazo.Common.Const.PathString, Folder);
                }
            }
        }

        /// <summary>
        /// Loads the plug-in's native half from the install folder, once, so that NativeAPI finds
        /// it among the loaded modules.
        /// </summary>
        public static void LoadNativeHalf()
        {
            SetInstallFolders();
            if (module == IntPtr.Zero)
            {
                module = Native.LoadLibrary(Path.Combine(Registry.GetInstallDir(JaltazoKind.ARES), NativeHalf));
                if (module == IntPtr.Zero)
                {
                    throw new DllNotFoundException(NativeHalf);
                }
            }
        }

        /// <summary>
        /// Loads the native half, then starts the plug-in (its service for the viewer).
        /// </summary>
        public static void Start()
        {
            LoadNativeHalf();
            SingletonBase<Plugin>.Instance.Initialize();
        }

        public static void Stop()
        {
            SingletonBase<Plugin>.Instance.Terminate();
        }

        /// <summary>
        /// The plug-in's service as the viewer reaches it.
        /// </summary>
        public static IJaltazoARESService AresService()
        {
            IJaltazoARESService service = null;
            Utilities.GetService<IJaltazoARESService>(ref service);
            return service;
        }

        /// <summary>
        /// The calls the viewer makes: probe, pick a point into a command, move the slice, set
        /// the elevation, mark a point with a link, and hand over the view.
        /// </summary>
        public static void CallAsViewer()
        {
            var ares = AresService();
            ares.Ping();
            Console.WriteLine("Ping answered");
            ares.SendStringToExecute("_POINT {0},{1},{2}", 1, 2, 3);
            ares.MoveSlice(4, 5, 6);
            ares.SetElevation(7.5);
            ares.DrawPoint(8, 9, 10, "scan://station/3");
            ares.SetView(0, 0, 1.5, 1, 0, 0, 0, 0, 1, 90);
        }

        /// <summary>
        /// Opens a project in the viewer, starting the viewer when it doesn't run.
        /// </summary>
        public static IJaltazoBrowserService CallBrowser(string project)
        {
            return Jaltazo.Common.Browser.Helpers.CallBrowser(project, Path.GetDirectoryName(project), false);
        }
    }
}
