using System;
using System.IO;
using Jaltazo.Krpano.Example;

namespace Jaltazo.Krpano.Tests
{
    /// <summary>
    /// A 4 x 3 x 2.5 m room from (10, 20, 0) to (14, 23, 2.5), scanned once from (11.2, 21.3, 1.5),
    /// its faces made by the example's room and faces commands.
    /// </summary>
    public class RoomScan : IDisposable
    {
        public static readonly double[] Position = { 11.2, 21.3, 1.5 };
        public readonly string Root = Path.Combine(Path.GetTempPath(), "krpano-room-" + Guid.NewGuid().ToString("N"));
        public string ScanDir => Path.Combine(Root, "panos", "1");

        public RoomScan()
        {
            Directory.CreateDirectory(Root);
            string pts = Path.Combine(Root, "room.pts");
            Program.Main(new[] { "room", pts, "10", "20", "0", "14", "23", "2.5" });
            Program.Main(new[] { "faces", pts, ScanDir, "11.2", "21.3", "1.5" });
        }

        public void Dispose()
        {
            Directory.Delete(Root, true);
        }
    }
}
