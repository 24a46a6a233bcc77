/*
 * Finds, launches and connects to the separate Browser program, then asks it to open a project.
 * CallBrowser first checks whether a responsive Browser service already exists. If not, and the
 * executable is installed, it starts the process, waits, and retries the service lookup, returning
 * the service only after OpenProject completes without fault. If the executable is missing, it can
 * prompt the user with a yes/no box that opens a download address.
 */
using Iera.UtilsManaged.WinForms;
using System;
using System.Threading.Tasks;
using Jaltazo.Common.Services.Browser;
using Jaltazo.Common.Enumerations;
using Jaltazo.Common.Generics;
using Jaltazo.Common.Services;
using System.Threading;
using System.Diagnostics;
using System.IO;

namespace Jaltazo
{
    namespace Common
    {
        namespace Browser
        {
            public class Helpers
            {
                /// <summary>
                /// The process name used for running-process checks, without the .exe extension
                /// that BrowserExe adds.
                /// </summary>
                public const string BrowserExeName = "Jaltazo.Browser";
                public static string GetBrowserDownloadUrl()
                {
                    return "http://downloads.example/viewer/latest/Viewer%20Setup.exe";
                }
                public static string BrowserExe
                {
                    get { return Path.Combine(Registry.GetInstallDir(JaltazoKind.Browser), "Jaltazo.Browser.exe"); }
                }
                public static bool BrowserExist()
                {
                    return File.Exists(BrowserExe);
                }
                /// <summary>
                /// Returns true only when the process is running and its service answers a ping; a
                /// running process whose service does not answer counts as not running.
                /// </summary>
                public static bool IsBrowserProcessRunning()
                {
                    var ret = OS.IsProcessRunning(BrowserExeName);
                    if (ret)
                    {
                        if (GetBrowserService() == null)
                        {
                            return false;
                        }
                    }
                    return ret;
                }
                public static IJaltazoBrowserService CallBrowser(string project, string panoDir, bool promptForDownload)
                {

                    string index = Path.Combine(panoDir, "tour.html");

                    if (!IsBrowserProcessRunning())
                    {
                        if (BrowserExist())
                        {
                            // Because ++cnt < 3 lets the loop run for cnt 1 and 2, there are at
                            // most two start-and-connect attempts, each waiting at least one
                            // second.
                            int cnt = 0;
                            while ((++cnt) < 3)
                            {
                                // Starts the executable, with the project path in quotes, only
                                // when no process with that name is running, so the second attempt
                                // does not launch another copy.
                                if (!OS.IsProcessRunning(BrowserExeName))
                                {
                                    Process.Start(new ProcessStartInfo()
                                    {
                                        FileName = Helpers.BrowserExe,
                                        Arguments = "\"" + project + "\""
                                    });
                                }

                                Thread.Sleep(1000);
                                IJaltazoBrowserService browser = GetBrowserService();
                                if (browser != null)
                                {
                                    // Wait rethrows a fault or cancellation as an exception, so a
                                    // failed OpenProject ends the whole call with null instead of
                                    // a retry.
                                    Task t1 = browser.OpenProject(project);
                                    try
                                    {
                                        t1.Wait();
                                    }
                                    catch (Exception)
                                    {
                                        return null;
                                    }
                                    if (t1.Status != TaskStatus.Faulted)
                                    {
                                        return browser;
                                    }
                                }
                                else
                                {
                                    // When no service answers, another one-second pause follows
                                    // before the next attempt.
                                    OS.IsProcessRunning(BrowserExeName, true);
                                    Thread.Sleep(1000);
                                }
                            }
                        }
                        else if (promptForDownload)
                        {
                            ShowInformationAboutDownload();
                        }
                    }
                    else
                    {
                        // When the Browser is already running and responsive, only the project is
                        // opened; any exception, including a faulted task surfacing from Wait,
                        // gives null.
                        IJaltazoBrowserService browser = GetBrowserService();
                        if (browser != null)
                        {
                            try
                            {
                                Task t1 = browser.OpenProject(project);
                                t1.Wait();
                                if (t1.Status != TaskStatus.Faulted)
                                {
                                    return browser;
                                }
                            }
                            catch (Exception)
                            {
                                return null;
                            }
                        }
                    }
                    // Reached when every attempt failed, the executable is missing, or the running
                    // service could not be fetched.
                    return null;
                }
                /// <summary>
                /// Obtains the service through Utilities.GetService and pings it; any exception,
                /// including the one that a still-null reference raises, returns null.
                /// </summary>
                private static IJaltazoBrowserService GetBrowserService()
                {
                    IJaltazoBrowserService browser = null;
                    Utilities.GetService<IJaltazoBrowserService>(ref browser);
                    try
                    {
                        browser.Ping();
                    }
                    catch
                    {
                        return null;
                    }
                    return browser;
                }
                /// <summary>
                /// Shows a localized yes/no box and, on yes, opens uri, or the default download
                /// address when uri is empty. The button labels must be set and the manager
                /// registered before Show, and Unregister runs after the box closes.
                /// </summary>
                public static void ShowInformationAboutDownload(string uri="")
                {
                    MessageBoxManager.Yes = SingletonBase<Localization>.Instance.GetString(833);
                    MessageBoxManager.No = SingletonBase<Localization>.Instance.GetString(347);
                    MessageBoxManager.Register();
                    var res = System.Windows.Forms.MessageBox.Show(
                        SingletonBase<Localization>.Instance.GetString(1350),
                SingletonBase<Localization>.Instance.GetString(322), System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Hand);

                    if (res == System.Windows.Forms.DialogResult.Yes)
                    {
                        Process.Start(uri == "" ? GetBrowserDownloadUrl() : uri);
                    }
                    MessageBoxManager.Unregister();
                    return;
                }
            }
        }
    }
}
