// Stands in for ARES: the host program that loads the plug-in, lets the viewer call it, opens a
// project in the viewer and unloads the plug-in. Steps: start, viewer, browser, stop.
// With "dataclasses [FILE]" it shows the data-classes panel on a scan-groups file instead.
using System;
using System.IO;
using Jaltazo.ARES.Managed;
using Jaltazo.Common.Generics;

namespace AresHost
{
    static class Program
    {
        static int Main(string[] args)
        {
            if (args.Length > 0 && args[0] == "dataclasses")
                return DataClassesHost.Run(args.Length > 1 ? Path.GetFullPath(args[1]) : null);

            var project = args.Length > 0 ? Path.GetFullPath(args[0]) : Path.Combine(Host.Folder, "Sample", "Site Survey.ipcp");

            Host.Start();
            Console.WriteLine("Plug-in started");

            // The cloud lies moved by (10, 20, 30) in the drawing.
            SingletonBase<NativeAPI>.Instance.SetTransform(10, 20, 30, 0, 0, 0);
            Host.CallAsViewer();

            var browser = Host.CallBrowser(project);
            Console.WriteLine(browser != null ? "Viewer opened " + project : "Viewer not reached");

            Host.Stop();
            Console.WriteLine("Plug-in stopped");
            return browser != null ? 0 : 1;
        }
    }
}
