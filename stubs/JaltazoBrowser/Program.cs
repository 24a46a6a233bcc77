// Stands in for the point-cloud viewer Jaltazo.Browser: serves IJaltazoBrowserService at its
// address and records each call, one line a call, appended to the file named by
// JALTAZO_BROWSER_LOG or, when that is unset, printed with the prefix "[Browser] ". The first
// argument is the project it was started with. It ends once no call has come for
// JALTAZO_BROWSER_IDLE seconds (5 when unset) after it began to serve, and at once when another instance already serves.
using System;
using System.IO;
using System.ServiceModel;
using System.Threading;
using System.Threading.Tasks;
using Jaltazo.Common.Services;
using Jaltazo.Common.Services.Browser;

namespace JaltazoBrowser
{
    [ServiceBehavior(InstanceContextMode = InstanceContextMode.Single)]
    public class BrowserService : IJaltazoBrowserService
    {
        public void Ping()
        {
            Program.Record("Ping");
        }

        public void OpenScan(double[] eye, double[] x, double[] y, double[] z, int[] ids)
        {
            Program.Record("OpenScan eye " + string.Join(" ", eye) + " ids " + string.Join(" ", ids));
        }

        public Task OpenProject(string file)
        {
            Program.Record("OpenProject \"" + file + "\"" + (File.Exists(file) ? "" : " (missing)"));
            return Task.FromResult(0);
        }

        public bool OpenProjectV2(string file)
        {
            Program.Record("OpenProjectV2 \"" + file + "\"" + (File.Exists(file) ? "" : " (missing)"));
            return File.Exists(file);
        }

        public ServiceType CurrentServiceType()
        {
            Program.Record("CurrentServiceType");
            return ServiceType.Unknown;
        }
    }

    public static class Program
    {
        static readonly object gate = new object();
        static DateTime lastCall = DateTime.Now;

        public static void Record(string line)
        {
            lock (gate)
            {
                lastCall = DateTime.Now;
                var path = Environment.GetEnvironmentVariable("JALTAZO_BROWSER_LOG");
                if (string.IsNullOrEmpty(path))
                {
                    Console.WriteLine("[Browser] " + line);
                }
                else
                {
                    File.AppendAllText(path, line + Environment.NewLine);
                }
            }
        }

        static int Main(string[] args)
        {
            Record("Start " + System.Diagnostics.Process.GetCurrentProcess().Id + " \"" + string.Join(" ", args) + "\"");

            ServiceHost host = null;
            try
            {
                Utilities.StartService<IJaltazoBrowserService>(ref host, typeof(BrowserService));
            }
            catch (Exception ex)
            {
                Record("Not serving: " + ex.Message);
                return 1;
            }

            lastCall = DateTime.Now;
            int idle;
            if (!int.TryParse(Environment.GetEnvironmentVariable("JALTAZO_BROWSER_IDLE"), out idle))
            {
                idle = 5;
            }
            while (DateTime.Now - lastCall < TimeSpan.FromSeconds(idle))
            {
                Thread.Sleep(100);
            }

            host.Close();
            Record("Exit");
            return 0;
        }
    }
}
