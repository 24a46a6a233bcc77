using System;
using System.IO;
using System.Windows.Forms;
using Jaltazo.Common;
using Jaltazo.Common.Win32;

namespace Jaltazo.Common.Example
{
    /// <summary>
    /// Starts the example as a host program would: it sets its install folder (where the native
    /// libraries are found) and opens one window with a tab per control.
    /// Usage: acad.exe [--points FILE] [--boxes FILE] [--core FOLDER] [--groups FILE] [--classes FILE]
    ///        acad.exe --make-sample FOLDER (writes scans.dat and classes.dat there)
    /// </summary>
    static class Program
    {
        [STAThread]
        static int Main(string[] args)
        {
            string points = null, boxes = null, groups = null, classes = null;
            string core = AppDomain.CurrentDomain.BaseDirectory;
            for (int i = 0; i + 1 < args.Length; i += 2)
            {
                if (args[i] == "--points") points = Path.GetFullPath(args[i + 1]);
                else if (args[i] == "--boxes") boxes = Path.GetFullPath(args[i + 1]);
                else if (args[i] == "--core") core = Path.GetFullPath(args[i + 1]);
                else if (args[i] == "--groups") groups = Path.GetFullPath(args[i + 1]);
                else if (args[i] == "--classes") classes = Path.GetFullPath(args[i + 1]);
                else if (args[i] == "--make-sample")
                {
                    ClassListsPage.MakeSample(Path.GetFullPath(args[i + 1]));
                    return 0;
                }
                else
                {
                    Console.Error.WriteLine("Usage: acad.exe [--points FILE] [--boxes FILE] [--core FOLDER] [--groups FILE] [--classes FILE] | --make-sample FOLDER");
                    return 2;
                }
            }

            // The installer of the AutoCAD host writes this value; the example writes it itself.
            Microsoft.Win32.Registry.SetValue(Microsoft.Win32.Registry.LocalMachine.Name + "\\" + Const.AcadKey, Const.PathString, core);
            Console.WriteLine("Host kind: " + Util.GetJaltazoKindFromRunningProcess() + ", install folder: " + Registry.GetInstallDir());
            Console.WriteLine("Native core available: " + JaltazoNative.Instance.IsAvailable);

            Application.EnableVisualStyles();
            var form = new HostForm(points, boxes);
            form.AddPage(new ClassListsPage(groups, classes, form.Log));
            Application.Run(form);
            return 0;
        }
    }
}
