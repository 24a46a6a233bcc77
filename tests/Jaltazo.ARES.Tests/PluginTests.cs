using System;
using System.IO;
using System.Linq;
using System.Threading;
using AresHost;
using Jaltazo.ARES.Managed;
using Jaltazo.Common.Generics;
using Xunit;

namespace Jaltazo.ARES.Tests
{
    /// <summary>
    /// The plug-in run by the ARES stand-in host: started per test, called as the viewer calls
    /// it, and what reached the host's native half read back from its record.
    /// </summary>
    [Collection("ARES host")]
    public class PluginTests : IDisposable
    {
        /// <summary>
        /// xUnit builds a new instance for every test, so each test gets its own empty temporary
        /// file.
        /// </summary>
        readonly string log = Path.GetTempFileName();

        public PluginTests()
        {
            // The variable is set before Start so the started host can pick up this file.
            Environment.SetEnvironmentVariable("ARES_HOST_LOG", log);
            Host.Start();
        }

        public void Dispose()
        {
            Host.Stop();
            Environment.SetEnvironmentVariable("ARES_HOST_LOG", null);
            File.Delete(log);
        }

        string[] Recorded()
        {
            return File.ReadAllLines(log);
        }

        [Fact]
        public void StartServesTheViewerAndStopEndsIt()
        {
            Host.AresService().Ping();

            Host.Stop();

            // Once the host is stopped, a call through the service must fail.
            Assert.ThrowsAny<Exception>(() => Host.AresService().Ping());
        }

        [Fact]
        public void PingIsAnswered()
        {
            Host.AresService().Ping();

            // A ping reaches the service but leaves nothing in the native record.
            Assert.Empty(Recorded());
        }

        [Fact]
        public void SendStringToExecuteQueuesTheCommandWithTheConvertedPoint()
        {
            // The transform moves points by (10, 20, 30) and turns them 90 degrees about Z, so (1,
            // 2, 3) becomes (10 - 2, 20 + 1, 30 + 3) = (8, 21, 33) in the expected line.
            SingletonBase<NativeAPI>.Instance.SetTransform(10, 20, 30, 0, 0, 90);

            Host.AresService().SendStringToExecute("_POINT {0},{1},{2}", 1, 2, 3);

            Assert.Equal("QueueExpr \"8.000,21.000,33.000 \" \"_POINT\"", Recorded().Last());
        }

        [Fact]
        public void MoveSliceMovesTheSectionCenter()
        {
            Host.AresService().MoveSlice(4, 5, 6);

            Assert.Equal(new[] { "MoveViewSectionCenter 4 5 6" }, Recorded());
        }

        [Fact]
        public void SetElevationReachesTheHost()
        {
            Host.AresService().SetElevation(7.5);

            Assert.Equal(new[] { "SetElevation 7.5" }, Recorded());
        }

        [Fact]
        public void DrawPointDrawsThePointWithItsLink()
        {
            Host.AresService().DrawPoint(8, 9, 10, "scan://station/3");

            Assert.Equal(new[] { "DrawPoint 8 9 10 \"scan://station/3\"" }, Recorded());
        }

        [Fact]
        public void SetViewQueuesTheViewWithConvertedPointsTwistAndLens()
        {
            // With no rotation, points are only moved by (10, 20, 30), so the look point (0, 0,
            // 1.5) becomes (10, 20, 31.5) and the direction (0, 2, 0) gives distance 2. The lens
            // 31.177 matches 18 / tan(30°), half of the 60-degree angle.
            SingletonBase<NativeAPI>.Instance.SetTransform(10, 20, 30, 0, 0, 0);

            // Looking along +Y with the up leaning to the right: a clockwise twist of 45 degrees.
            Host.AresService().SetView(0, 0, 1.5, 0, 2, 0, 1, 0, 1, 60);

            Assert.Equal("QueueExpr \"_PO 10.000,22.000,31.500 10.000,20.000,31.500 _D 2.000 _TW -45.000 _Z 31.177 _X \" \"_DVIEW\"",
                Recorded().Last());
        }

        [Fact]
        public void CallBrowserStartsTheViewerWithTheProject()
        {
            var viewerLog = Path.GetTempFileName();
            var project = Path.Combine(Host.Folder, "Sample", "Site Survey.ipcp");
            Environment.SetEnvironmentVariable("JALTAZO_BROWSER_LOG", viewerLog);
            Environment.SetEnvironmentVariable("JALTAZO_BROWSER_IDLE", "2");
            try
            {
                var browser = Host.CallBrowser(project);

                Assert.NotNull(browser);
                Assert.Contains("OpenProject \"" + project + "\"", File.ReadAllLines(viewerLog));
                // This waits up to 100 × 100 ms for the viewer's "Exit" line, so the viewer is
                // gone before another test starts one.
                for (int i = 0; i < 100 && !File.ReadAllLines(viewerLog).Contains("Exit"); i++)
                {
                    Thread.Sleep(100);
                }
            }
            finally
            {
                // The variables are cleared even on failure, so later tests do not write to this
                // log.
                Environment.SetEnvironmentVariable("JALTAZO_BROWSER_LOG", null);
                Environment.SetEnvironmentVariable("JALTAZO_BROWSER_IDLE", null);
            }
        }
    }
}
