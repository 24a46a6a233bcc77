/*
 * Rasterizes samples into one face of a six-face cube map and reads them back. SetPixel writes
 * each sample at full resolution and into two smaller layers, optionally keeping the nearest one
 * per pixel, and records its distance. Save merges the layers through overlays, writes the color
 * and optional grayscale intensity images, and dumps the distances to a binary file. A Cube built
 * with create false only opens that file, so ReadDistance can fill empty pixels from neighbours.
 * Static helpers convert between direction vectors and face/UV, and between face index and letter.
 */
using System;
using System.Drawing;
using System.IO;

namespace Jaltazo.Krpano
{
    public class Cube : IDisposable
    {
        private int sizeBack2; // разрешение слоя 2
        private int sizeBack4; // разрешение слоя 3
        private BinaryReader distancesFileReader;
        private UnsafeBitmap colorBitmap;
        private UnsafeBitmap intensityBitmap;
        private UnsafeBitmap intensityBitmapBack2;
        private UnsafeBitmap intensityBitmapBack4;
        private UnsafeBitmap colorBitmapBack2;
        private UnsafeBitmap colorBitmapBack4;
        /// <summary>
        /// Distance of the sample kept at each full-resolution pixel, indexed [w, h]; 0 means
        /// nothing was written there yet.
        /// </summary>
        private float[,] distanceArray;
        private int index;
        private short minIntens;
        private short maxIntens;
        public bool HasIntens;
        public bool HasRGB;
        /// <summary>
        /// 255 / (max - min). For range (100, 1123) it is about 0.249, so intensity 612 maps to
        /// (512 * 0.249) = 127.
        /// </summary>
        private double intensMultiplier;
        public string ImageFile { get => Path.Combine(rootPath, Const.PanoPrefix + NameFromIndex(index) + ".png"); }
        public string ImageFileIntens { get => Path.Combine(rootPath, Const.PanoPrefix + "i_" + NameFromIndex(index) + ".png"); }
        public string DistFile { get => Path.Combine(rootPath, Const.PanoPrefix + NameFromIndex(index) + ".dist"); }

        public bool IsFront { get => index == 2; }

        private string rootPath;

        /// <summary>
        /// Picks the face from the dominant axis and scales the other two coordinates into [0, 1].
        /// Ties go to the later branch, so x = y &gt; 0 gives face 2. Example (0.5, 2, -1): face 2,
        /// uc 0.5, vc 1, max 2, so u 0.625, v 0.75. For (0, 0, 0) no branch matches, index stays
        /// unchanged and u, v come out NaN from 0/0.
        /// </summary>
        public static void XYZ2UV(float x, float y, float z, ref int index, ref float u, ref float v)
        {
            float axisAbsX = Math.Abs(x);
            float axisAbsy = Math.Abs(y);
            float axisAbsz = Math.Abs(z);

            float maxAxis = 0f, uc = 0f, vc = 0f;

            // POSITIVE X
            if ((x > 0f) && (axisAbsX >= axisAbsy) && (axisAbsX >= axisAbsz))
            {
                // u (0 to 1) goes from +z to -z
                // v (0 to 1) goes from -y to +y
                maxAxis = axisAbsX;
                uc = -z;
                vc = y;
                index = 0;
            }
            // NEGATIVE X
            if ((x < 0f) && (axisAbsX >= axisAbsy) && (axisAbsX >= axisAbsz))
            {
                // u (0 to 1) goes from -z to +z
                // v (0 to 1) goes from -y to +y
                maxAxis = axisAbsX;
                uc = z;
                vc = y;
                index = 1;
            }
            // POSITIVE Y
            if ((y > 0f) && (axisAbsy >= axisAbsX) && (axisAbsy >= axisAbsz))
            {
                // u (0 to 1) goes from -x to +x
                // v (0 to 1) goes from +z to -z
                maxAxis = axisAbsy;
                uc = x;
                vc = -z;
                index = 2;
            }
            // NEGATIVE Y
            if ((y < 0f) && (axisAbsy >= axisAbsX) && (axisAbsy >= axisAbsz))
            {
                // u (0 to 1) goes from -x to +x
                // v (0 to 1) goes from -z to +z
                maxAxis = axisAbsy;
                uc = x;
                vc = z;
                index = 3;
            }
            // POSITIVE Z
            if ((z > 0f) && (axisAbsz >= axisAbsX) && (axisAbsz >= axisAbsy))
            {
                // u (0 to 1) goes from -x to +x
                // v (0 to 1) goes from -y to +y
                maxAxis = axisAbsz;
                uc = x;
                vc = y;
                index = 4;
            }
            // NEGATIVE Z
            if ((z < 0f) && (axisAbsz >= axisAbsX) && (axisAbsz >= axisAbsy))
            {
                // u (0 to 1) goes from +x to -x
                // v (0 to 1) goes from -y to +y
                maxAxis = axisAbsz;
                uc = -x;
                vc = y;
                index = 5;
            }

            // Maps the ratio from [-1, 1] to [0, 1].
            u = 0.5f * ((uc / maxAxis) + 1.0f);
            v = 0.5f * ((vc / maxAxis) + 1.0f);
        }

        /// <summary>
        /// Reverses XYZ2UV onto the cube surface, with the face axis at ±1 and no normalizing. Face
        /// 2 with u 0.625, v 0.75 gives (0.25, 1, -0.5), the earlier example scaled by one half. An
        /// index outside 0..5 leaves x, y and z untouched.
        /// </summary>
        public static void UV2XYZ(int index, float u, float v, ref float x, ref float y, ref float z)
        {
            float newU = (2.0f * u) - 1.0f;
            float newV = (2.0f * v) - 1.0f;

            switch (index)
            {
                case 0:   // Right face:  ( 1, v, -u)
                    x = 1.0f;
                    y = newV;
                    z = -newU;
                    break;

                case 1:   // Left face:   (-1, v,  u)
                    x = -1.0f;
                    y = newV;
                    z = newU;
                    break;

                case 2:   // Top face:    ( u, 1, -v)
                    x = newU;
                    y = 1.0f;
                    z = -newV;
                    break;

                case 3:   // Bottom face: ( u,-1,  v)
                    x = newU;
                    y = -1.0f;
                    z = newV;
                    break;

                case 4:   // Front face:  ( u, v,  1)
                    x = newU;
                    y = newV;
                    z = 1.0f;
                    break;

                case 5:   // Back face:   (-u, v, -1)
                    x = -newU;
                    y = newV;
                    z = -1.0f;
                    break;

                default:  // error!
                    break;
            }
        }

        /// <summary>
        /// Intensity is enabled only when a range is given with distinct ends; this also keeps the
        /// multiplier from dividing by zero. With create true the bitmaps are allocated for
        /// SetPixel and Save. With create false only the distance file is opened, and only if it
        /// exists, so such a cube supports only ReadDistance.
        /// </summary>
        public Cube(string path, int index, bool create = true, (short, short)? intensRange = null, int sizeBack2 = 512, int sizeBack4 = 256)
        {
            this.sizeBack2 = sizeBack2;
            this.sizeBack4 = sizeBack4;

            distanceArray = new float[Const.Size, Const.Size];
            Array.Clear(distanceArray, 0, distanceArray.Length);
            rootPath = path;

            HasIntens = intensRange != null && intensRange.Value.Item1 != intensRange.Value.Item2;
            if (HasIntens)
            {
                minIntens = intensRange.Value.Item1;
                maxIntens = intensRange.Value.Item2;
                intensMultiplier = 0xff/(double)(maxIntens - minIntens);
            }

            this.index = index;
            if (create)
            {
                if (HasIntens)
                {
                    intensityBitmap = new UnsafeBitmap(Const.Size, Const.Size);
                    intensityBitmapBack2 = new UnsafeBitmap(sizeBack2, sizeBack2);
                    intensityBitmapBack4 = new UnsafeBitmap(sizeBack4, sizeBack4);
                }
                colorBitmap = new UnsafeBitmap(Const.Size, Const.Size);

                colorBitmapBack2 = new UnsafeBitmap(sizeBack2, sizeBack2);

                colorBitmapBack4 = new UnsafeBitmap(sizeBack4, sizeBack4);
            }
            else
            {
                if (File.Exists(DistFile))
                    distancesFileReader = new BinaryReader(File.Open(DistFile, FileMode.Open, FileAccess.Read, FileShare.Read));
            }
        }

        /// <summary>
        /// Serializes the seek-then-read pair on the shared reader, and keeps Dispose from closing
        /// it mid-read.
        /// </summary>
        private readonly object lockObject = new object();
        /// <summary>
        /// Returns the value SetPixel stored at column x, row y, because Save writes in [y, x]
        /// order. Example: x 3, y 5 reads at byte (3 * 1024 + 5) * 4 = 12308. A zero result tries
        /// the eight neighbours in a fixed order: same column, then left column, then right column,
        /// and returns the first nonzero. The recursive flag limits the search to that one ring.
        /// Without a file every call returns 0.
        /// </summary>
        public float ReadDistance(int x, int y, bool recursive = false)
        {
            float res = 0f;
            lock (lockObject)
            {
                if (distancesFileReader == null)
                    return 0f;
                distancesFileReader.BaseStream.Seek((x * Const.Size + y) * sizeof(float), SeekOrigin.Begin);
                res = distancesFileReader.ReadSingle();
            }
            if (res == 0f && ! recursive)
            {
                if (y > 0)
                {
                    res = ReadDistance(x, y - 1, true);
                    if (res != 0)
                        return res;
                }
                if (y < Const.Size - 1)
                {
                    res = ReadDistance(x, y + 1, true);
                    if (res != 0f)
                        return res;
                }

                if (x > 0)
                {
                    res = ReadDistance(x - 1, y, true);
                    if (res != 0f)
                        return res;

                    if (y > 0)
                    {
                        res = ReadDistance(x - 1, y -1, true);
                        if (res != 0f)
                            return res;
                    }
                    if (y < Const.Size - 1)
                    {
                        res = ReadDistance(x - 1, y + 1, true);
                        if (res != 0)
                            return res;
                    }
                }
                if (x < Const.Size - 1)
                {
                    res = ReadDistance(x + 1, y, true);
                    if (res != 0)
                        return res;

                    if (y > 0)
                    {
                        res = ReadDistance(x + 1, y - 1, true);
                        if (res != 0)
                            return res;
                    }
                    if (y < Const.Size - 1)
                    {
                        res = ReadDistance(x + 1, y + 1, true);
                        return res;
                    }
                }
            }
            return res;
        }

        /// <summary>
        /// Any letter other than the five listed maps to 5, so an unexpected character is treated
        /// as d.
        /// </summary>
        public static int IndexFromName(char n)
        {
            switch (n)
            {
                case 'r': return 0;
                case 'l': return 1;
                case 'f': return 2;
                case 'b': return 3;
                case 'u': return 4;
                default: return 5; // d
            }
        }

        /// <summary>
        /// Inverse of IndexFromName; every index outside 0..4 gives "d". The letter becomes part of
        /// the image and distance file names.
        /// </summary>
        public static string NameFromIndex(int index)
        {
            switch (index)
            {
                case 0: return "r";
                case 1: return "l";
                case 2: return "f";
                case 3: return "b";
                case 4: return "u";
                default: return "d";
            }
        }

        /// <summary>
        /// Colour of the previous sample; HasRGB turns true once two consecutive samples differ,
        /// and the check stops after that.
        /// </summary>
        private int? prevArgb;

        /// <summary>
        /// Requires a cube built with create true, and u, v in [0, 1): u = 1 gives w = 1024, one
        /// past the array. With checkDist, a pixel already holding a smaller nonzero distance keeps
        /// its sample, so the nearest one wins and an equal distance overwrites.
        /// </summary>
        public void SetPixel(float u, float v, int argb, int intens, float dist, bool checkDist)
        {
            int w = (int)(u * Const.Size);
            int h = (int)(v * Const.Size);

            if (checkDist)
            {
                var dd = distanceArray[w, h];
                if (dd != 0d)
                {
                    if (dd < dist)
                        return;
                }
            }

            if (!this.HasRGB)
            {
                if (prevArgb != null)
                    this.HasRGB = argb != prevArgb.Value;
                prevArgb = argb;
            }

            Color color = Color.FromArgb(argb);

            // The same u, v scaled to the smaller layers. Example with defaults and u 0.5: full
            // 512, layer 2 256, layer 3 128.
            int nBack2w = (int)(u * sizeBack2);
            int nBack2h = (int)(v * sizeBack2);
            int nBack4w = (int)(u * sizeBack4);
            int nBack4h = (int)(v * sizeBack4);

            colorBitmap.SetPixel(ref w, ref h, color);
            colorBitmapBack2.SetPixel(ref nBack2w, ref nBack2h, color);
            colorBitmapBack4.SetPixel(ref nBack4w, ref nBack4h, color);

            if (HasIntens)
            {
                // Stretches the intensity range onto 0..255 and clamps values outside the given
                // range.
                int v_intens = (int)((intens - minIntens) * intensMultiplier);
                if (v_intens > 0xff)
                    v_intens = 0xff;
                if (v_intens < 0)
                    v_intens = 0;
                color = Color.FromArgb(v_intens, v_intens, v_intens);
                intensityBitmap.SetPixel(ref w, ref h, color);
                intensityBitmapBack2.SetPixel(ref nBack2w, ref nBack2h, color);
                intensityBitmapBack4.SetPixel(ref nBack4w, ref nBack4h, color);
            }

            // Distance is kept only at full resolution; the smaller layers have no distance test.
            distanceArray[w, h] = dist;
        }

        /// <summary>
        /// Can run only once per cube, since it disposes every bitmap. When hasPositionRGB is false
        /// the color image is not written and the intensity image takes the ImageFile name instead.
        /// Intensity, when present, is always written.
        /// </summary>
        public void Save(bool hasPositionRGB)
        {
            colorBitmap.Finish(index);
            colorBitmapBack2.Finish(index);
            colorBitmapBack4.Finish(index);

            // Order matters: layer 3 is first folded into layer 2, and that result is folded into
            // the full image.
            colorBitmapBack2.AddOverlay(colorBitmapBack4.Bitmap);
            colorBitmap.AddOverlay(colorBitmapBack2.Bitmap);


            SaveAndClose(colorBitmap, ImageFile, hasPositionRGB);
            // Disposed only after the overlays above have used their bitmaps.
            colorBitmapBack2.Dispose();
            colorBitmapBack4.Dispose();

            if (HasIntens)
            {
                intensityBitmap.Finish(index);
                intensityBitmapBack2.Finish(index);
                intensityBitmapBack4.Finish(index);

                intensityBitmapBack2.AddOverlay(intensityBitmapBack4.Bitmap);
                intensityBitmap.AddOverlay(intensityBitmapBack2.Bitmap);

                intensityBitmapBack2.Dispose();
                intensityBitmapBack4.Dispose();
                SaveAndClose(intensityBitmap, hasPositionRGB ? ImageFileIntens : ImageFile, true);
            }

            // FileMode.Create overwrites an earlier file. The [y, x] loop order matches
            // ReadDistance's offset formula, giving 1024 * 1024 * 4 = 4194304 bytes.
            using (BinaryWriter binWriter =
            new BinaryWriter(File.Open(DistFile, FileMode.Create)))
            {
                for (int y = 0; y < Const.Size; y++)
                {
                    for (int x = 0; x < Const.Size; x++)
                    {
                        binWriter.Write(distanceArray[y, x]);
                    }
                }
            }
        }

        /// <summary>
        /// Disposes the bitmap whether or not it was written.
        /// </summary>
        private void SaveAndClose(UnsafeBitmap bmp, string file, bool save)
        {
            if (save)
                bmp.Save(file);
            bmp.Dispose();
        }

        /// <summary>
        /// Closes only the distance reader; bitmaps are released in Save.
        /// </summary>
        public void Dispose()
        {
            lock (lockObject)
            {
                if (distancesFileReader != null)
                    distancesFileReader.Dispose();
            }
        }
    }
}
