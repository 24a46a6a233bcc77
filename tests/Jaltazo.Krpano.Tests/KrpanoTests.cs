using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Xml;
using Jaltazo.Common.Data;
using Xunit;

namespace Jaltazo.Krpano.Tests
{
    public class CubeAndTakerTests : IClassFixture<RoomScan>
    {
        readonly RoomScan room;

        public CubeAndTakerTests(RoomScan room)
        {
            this.room = room;
        }

        [Fact]
        public void FacesShowTheRoomAsSeenFromTheScan()
        {
            // Front face looks along +Y: the blue wall at y 23 fills the middle, the green wall at
            // x 10 is on the left, the floor at the bottom.
            using (var front = new Bitmap(Path.Combine(room.ScanDir, "pano_f.png")))
            {
                Assert.Equal(Color.RoyalBlue.ToArgb(), front.GetPixel(512, 580).ToArgb());
                Assert.Equal(Color.Green.ToArgb(), front.GetPixel(60, 580).ToArgb());
                Assert.Equal(Color.SaddleBrown.ToArgb(), front.GetPixel(512, 1000).ToArgb());
            }
            // Right face is turned upright: ceiling on top, floor at the bottom, the wall at y 23 on
            // the left and the wall at y 20 on the right of the red wall at x 14.
            using (var right = new Bitmap(Path.Combine(room.ScanDir, "pano_r.png")))
            {
                Assert.Equal(Color.White.ToArgb(), right.GetPixel(512, 170).ToArgb());
                Assert.Equal(Color.SaddleBrown.ToArgb(), right.GetPixel(512, 1000).ToArgb());
                Assert.Equal(Color.RoyalBlue.ToArgb(), right.GetPixel(60, 580).ToArgb());
                Assert.Equal(Color.Gold.ToArgb(), right.GetPixel(960, 580).ToArgb());
                Assert.Equal(Color.Red.ToArgb(), right.GetPixel(430, 580).ToArgb());
            }
            // The room's intensities 200..1000 span 0..255, so the blue wall's 900 is grey 223.
            using (var intens = new Bitmap(Path.Combine(room.ScanDir, "pano_i_f.png")))
            {
                Assert.Equal(Color.FromArgb(223, 223, 223).ToArgb(), intens.GetPixel(512, 580).ToArgb());
            }
            // The straight-ahead pixel of the front face holds the distance to the wall, 1.7 m.
            using (var cube = new Cube(room.ScanDir, 2, false))
                Assert.Equal(1.7f, cube.ReadDistance(512, 512), 2);
        }

        [Fact]
        public void MeasuredCornerIsWithinAPixel()
        {
            double[] corner = { 10, 23, 0 };
            double dx = corner[0] - RoomScan.Position[0], dy = corner[1] - RoomScan.Position[1], dz = corner[2] - RoomScan.Position[2];
            double x = Math.Atan2(dx, dy) * 180 / Math.PI;
            double y = -Math.Atan2(dz, Math.Sqrt(dx * dx + dy * dy)) * 180 / Math.PI;
            double z = 0, dist = 0;

            Taker.GetPointInternal(ref x, ref y, ref z, ref dist, null, room.ScanDir);

            double range = Math.Sqrt(dx * dx + dy * dy + dz * dz);
            double pixel = range * 2 / Const.Size;
            double miss = Math.Sqrt(Math.Pow(x - corner[0], 2) + Math.Pow(y - corner[1], 2) + Math.Pow(z - corner[2], 2));
            Assert.True(miss < pixel, $"missed the corner by {miss} m, a pixel is {pixel} m");
            Assert.Equal(range, dist, 2);
        }

        [Fact]
        public void SnapPointsAtTheFaceEdgeStayOnTheFace()
        {
            // Straight ahead but 44.95 degrees to the right lands in the last pixel column of
            // the front face; the snap search must not read past it.
            double x = 44.95, y = 0, z = 0, dist = 0;
            var snap = new SortedDictionary<double, (double X, double Y, double Z)>();

            Taker.GetPointInternal(ref x, ref y, ref z, ref dist, snap, room.ScanDir);

            Assert.NotEmpty(snap);
            Assert.All(snap.Values, p => Assert.Equal(23, p.Y, 2));
        }
    }

    public class TourAndVersionTests : IDisposable
    {
        readonly string root = Path.Combine(Path.GetTempPath(), "krpano-tour-" + Guid.NewGuid().ToString("N"));

        public void Dispose()
        {
            Directory.Delete(root, true);
        }

        FileEntry Scan(int id, double x, double y, double z)
        {
            string dir = Path.Combine(root, "panos", id.ToString());
            Directory.CreateDirectory(dir);
            using (var w = new BinaryWriter(File.Create(Path.Combine(dir, Const.PositionFileName))))
            {
                w.Write(x);
                w.Write(y);
                w.Write(z);
            }
            return new FileEntry(dir, "Scan " + id, "", 0, 0, 0, id);
        }

        [Fact]
        public void TourLinksTheNearestScanOfTheGroupInEachDirection()
        {
            var groups = new DataGroupsCollection();
            groups.AddGroup(new List<FileEntry>
            {
                Scan(1, 0, 0, 1.5),
                Scan(2, 2, 0, 1.5),   // east
                Scan(3, 4, 0.5, 1.5), // east again, farther: dropped
                Scan(4, 0, 3, 1.6),   // north
                Scan(5, 0, -2, 4.5),  // a floor up: dropped
                Scan(7, 0.1, -2, 1.5),  // south, just east
                Scan(8, -0.3, -3, 1.5), // south, just west, farther: dropped
            }, new DataGroupsCollection());
            groups.AddGroup(new List<FileEntry> { Scan(6, -1, 0, 1.5) }, new DataGroupsCollection()); // other group
            var xml = new XML("<krpano/>");
            xml.AddVariable("scene_id_1", "0");
            xml.AddScene(1, "Scan 1", 0, false, groups, Path.Combine(root, Const.KrpanoTour));
            string file = Path.Combine(root, "tour.xml");
            xml.Save(file);

            var doc = new XmlDocument();
            doc.Load(file);
            Assert.Equal("0", doc.SelectSingleNode("krpano/set[@var='scene_id_1']/@val").Value);
            var links = doc.SelectNodes("krpano/scene[@name='scene_0']/hotspot[@style='tooltip']").Cast<XmlElement>().ToList();
            Assert.Equal(new[] { "Scan 2", "Scan 7", "Scan 4" }, links.Select(l => l.GetAttribute("tooltip")));
            Assert.Equal(new[] { "scenenav_1_0", "scenenav_1_1", "scenenav_1_2" }, links.Select(l => l.GetAttribute("name")));
            Assert.Equal(90, double.Parse(links[0].GetAttribute("ath"), System.Globalization.CultureInfo.InvariantCulture) % 360, 6);
            Assert.Equal(0, double.Parse(links[2].GetAttribute("ath"), System.Globalization.CultureInfo.InvariantCulture) % 360, 6);
            Assert.StartsWith("txtadd(scenenamevar, scene_id_, 2);", links[0].GetAttribute("onclick"));
            Assert.Equal(6, doc.SelectNodes("krpano/scene/hotspot[@style='cubeface']").Count);
        }

        [Fact]
        public void SceneWithoutPositionFileGetsNoLinks()
        {
            var groups = new DataGroupsCollection();
            groups.AddGroup(new List<FileEntry> { new FileEntry("", "Scan 1", "", 0, 0, 0, 1), Scan(2, 1, 0, 1.5) }, new DataGroupsCollection());
            var xml = new XML("<krpano/>");
            xml.AddScene(1, "Scan 1", 0, true, groups, Path.Combine(root, Const.KrpanoTour));
            string file = Path.Combine(root, "tour.xml");
            xml.Save(file);

            var doc = new XmlDocument();
            doc.Load(file);
            Assert.Empty(doc.SelectNodes("krpano/scene/hotspot[@style='tooltip']"));
            Assert.Equal(12, doc.SelectNodes("krpano/scene/hotspot[@style='cubeface']").Count);
        }

        /// <summary>
        /// Runs the example's version command, which compares the file with the viewer package's
        /// version.txt (1.2.0) in the pano folder beside the program.
        /// </summary>
        static string VersionCheck(string versionFile)
        {
            // The build's output folder, not the test runner's shadow copy, holds the package.
            string exe = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Jaltazo.Krpano.Example.exe");
            bool mono = Type.GetType("Mono.Runtime") != null;
            var psi = new ProcessStartInfo(mono ? "mono" : exe, (mono ? "\"" + exe + "\" " : "") + "version \"" + versionFile + "\"")
            {
                UseShellExecute = false,
                RedirectStandardOutput = true,
            };
            using (var p = Process.Start(psi))
            {
                string output = p.StandardOutput.ReadToEnd().Trim();
                p.WaitForExit();
                return output;
            }
        }

        [Fact]
        public void VersionCheckTellsNewerPackageFromEqual()
        {
            Directory.CreateDirectory(root);
            string file = Path.Combine(root, "version.txt");
            File.WriteAllText(file, "1.1.9");
            Assert.Equal("newer package", VersionCheck(file));
            File.WriteAllText(file, "1.2.0");
            Assert.Equal("package not newer", VersionCheck(file));
        }
    }
}
