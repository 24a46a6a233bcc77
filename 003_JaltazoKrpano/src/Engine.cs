using System.IO;

namespace Jaltazo.Krpano
{
    /// <summary>
    /// Reads what the tour builder keeps beside each scan's faces.
    /// </summary>
    public static class Engine
    {
        /// <summary>
        /// Reads the scan position from the file Const.PositionFileName in dir: three doubles, x,
        /// y and z, as the station files are written. Returns false and leaves x, y and z as they
        /// were when the file is missing; a shorter file throws EndOfStreamException.
        /// </summary>
        public static bool ReadPos(string dir, ref double x, ref double y, ref double z)
        {
            string file = Path.Combine(dir, Const.PositionFileName);
            if (!File.Exists(file))
                return false;
            using (BinaryReader br = new BinaryReader(File.Open(file, FileMode.Open, FileAccess.Read, FileShare.Read)))
            {
                x = br.ReadDouble();
                y = br.ReadDouble();
                z = br.ReadDouble();
            }
            return true;
        }
    }
}
