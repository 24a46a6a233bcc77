using System;
using System.Collections.Generic;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Linq;
using Jaltazo.Common.Data;
using Jaltazo.Krpano;

namespace Jaltazo.Krpano.Example
{
    /// <summary>
    /// Runs the library's jobs from the command line (coordinates in metres, angles in degrees):
    ///   room FILE.pts X0 Y0 Z0 X1 Y1 Z1   writes the points of a box room (walls, floor, ceiling)
    ///   faces FILE.pts SCANDIR X Y Z       colour, intensity and distance faces of the scan at X Y Z
    ///   measure SCANDIR ATH ATV            the point seen from the scan in that direction
    ///   tour ROOT ID...                    ROOT/tour/tour.xml for the scans ROOT/panos/ID, one group
    ///   version FILE                       whether the viewer package beside this program is newer
    /// </summary>
    public static class Program
    {
        static readonly CultureInfo Inv = CultureInfo.InvariantCulture;

        public static int Main(string[] args)
        {
            switch (args.Length > 0 ? args[0] : "")
            {
                case "room":
                    Room(args[1], D(args[2]), D(args[3]), D(args[4]), D(args[5]), D(args[6]), D(args[7]));
                    return 0;
                case "faces":
                    Faces(args[1], args[2], D(args[3]), D(args[4]), D(args[5]));
                    return 0;
                case "measure":
                    double x = D(args[2]), y = D(args[3]), z = 0, dist = 0;
                    Taker.GetPointInternal(ref x, ref y, ref z, ref dist, null, args[1]);
                    Console.WriteLine(string.Format(Inv, "point {0:F4} {1:F4} {2:F4} distance {3:F4}", x, y, z, dist));
                    return dist > 0 ? 0 : 1;
                case "tour":
                    Tour(args[1], args.Skip(2).Select(int.Parse).ToList());
                    return 0;
                case "version":
                    bool newer = Updater.NewVersionExist(args[1]);
                    Console.WriteLine(newer ? "newer package" : "package not newer");
                    return newer ? 0 : 1;
            }
            Console.Error.WriteLine("usage: room|faces|measure|tour|version ...");
            return 2;
        }

        static double D(string s) => double.Parse(s, Inv);

        /// <summary>
        /// One point every centimetre on each of the six sides, as "x y z intensity r g b" lines
        /// after the point count. Each side has its own colour and intensity; a darker line every
        /// half metre shows how a face is turned.
        /// </summary>
        static void Room(string file, double x0, double y0, double z0, double x1, double y1, double z1)
        {
            const double step = 0.01;
            var lines = new List<string>();
            void Side(double ua, double ub, double va, double vb, Func<double, double, (double, double, double)> at, Color c, int intens)
            {
                for (double u = ua; u <= ub + 1e-9; u += step)
                    for (double v = va; v <= vb + 1e-9; v += step)
                    {
                        bool line = Math.Abs(Math.IEEERemainder(u - ua, 0.5)) < 0.015 || Math.Abs(Math.IEEERemainder(v - va, 0.5)) < 0.015;
                        var p = at(u, v);
                        int k = line ? 2 : 1;
                        lines.Add(string.Format(Inv, "{0:F3} {1:F3} {2:F3} {3} {4} {5} {6}", p.Item1, p.Item2, p.Item3, intens / k, c.R / k, c.G / k, c.B / k));
                    }
            }
            Side(x0, x1, y0, y1, (u, v) => (u, v, z0), Color.SaddleBrown, 400);     // floor
            Side(x0, x1, y0, y1, (u, v) => (u, v, z1), Color.White, 1000);          // ceiling
            Side(y0, y1, z0, z1, (u, v) => (x0, u, v), Color.Green, 600);           // wall at x0
            Side(y0, y1, z0, z1, (u, v) => (x1, u, v), Color.Red, 700);             // wall at x1
            Side(x0, x1, z0, z1, (u, v) => (u, y0, v), Color.Gold, 800);            // wall at y0
            Side(x0, x1, z0, z1, (u, v) => (u, y1, v), Color.RoyalBlue, 900);       // wall at y1
            Directory.CreateDirectory(Path.GetDirectoryName(Path.GetFullPath(file)));
            File.WriteAllLines(file, new[] { lines.Count.ToString(Inv) }.Concat(lines));
        }

        /// <summary>
        /// Sorts each point into the cube face it lies on as seen from the scan, keeps the nearest
        /// point of each pixel, saves the six faces and writes the scan position beside them.
        /// </summary>
        static void Faces(string file, string scanDir, double px, double py, double pz)
        {
            var points = File.ReadLines(file).Skip(1).Select(l => l.Split(' ')).ToList();
            short minI = points.Min(p => short.Parse(p[3], Inv)), maxI = points.Max(p => short.Parse(p[3], Inv));
            Directory.CreateDirectory(scanDir);
            var cubes = new Cube[6];
            for (int i = 0; i < 6; i++)
                cubes[i] = new Cube(scanDir, i, true, (minI, maxI));
            foreach (var p in points)
            {
                float x = (float)(D(p[0]) - px), y = (float)(D(p[1]) - py), z = (float)(D(p[2]) - pz);
                float dist = (float)Math.Sqrt(x * x + y * y + z * z);
                if (dist == 0f)
                    continue;
                int face = 0;
                float u = 0, v = 0;
                Cube.XYZ2UV(x, y, z, ref face, ref u, ref v);
                // SetPixel takes u and v below 1 only.
                if (u >= 1f || v >= 1f)
                    continue;
                int argb = Color.FromArgb(int.Parse(p[4], Inv), int.Parse(p[5], Inv), int.Parse(p[6], Inv)).ToArgb();
                cubes[face].SetPixel(u, v, argb, int.Parse(p[3], Inv), dist, true);
            }
            bool hasRGB = cubes.Any(c => c.HasRGB);
            foreach (var c in cubes)
            {
                c.Save(hasRGB);
                c.Dispose();
            }
            using (var w = new BinaryWriter(File.Create(Path.Combine(scanDir, Const.PositionFileName))))
            {
                w.Write(px);
                w.Write(py);
                w.Write(pz);
            }
            Console.WriteLine("faces of " + scanDir + (hasRGB ? " (colour and intensity)" : " (intensity)"));
        }

        /// <summary>
        /// One group holding the given scans; each scan becomes a scene, and the variable
        /// scene_id_ID names its scene number for the links between scans.
        /// </summary>
        static void Tour(string root, List<int> ids)
        {
            var files = ids.Select((id, row) => new FileEntry(Path.Combine(root, Const.PanosDirectory, id.ToString()), "Scan " + id, "", 0, row, 0, id)).ToList();
            var groups = new DataGroupsCollection();
            groups.AddGroup(files, new DataGroupsCollection());
            var xml = new XML("<krpano/>");
            for (int n = 0; n < files.Count; n++)
                xml.AddVariable("scene_id_" + files[n].ID, n.ToString(Inv));
            string mainURL = Path.Combine(root, Const.KrpanoTour);
            for (int n = 0; n < files.Count; n++)
            {
                bool hasIntens = File.Exists(Path.Combine(files[n].FileFullPath, Const.PanoPrefix + "i_f.png"));
                xml.AddScene(files[n].ID, files[n].FileName, n, hasIntens, groups, mainURL);
            }
            Directory.CreateDirectory(mainURL);
            string tour = Path.Combine(mainURL, Const.KrpanoTour + ".xml");
            xml.Save(tour);
            Console.WriteLine("tour " + tour);
        }
    }
}
