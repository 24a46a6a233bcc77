/*
 * Wraps a GDI+ Bitmap for direct pixel writes: the constructor clears it to transparent and locks
 * its bits, SetPixel writes through the locked pointer, and Finish unlocks and rotates it.
 * SetPixel belongs between construction and Finish; AddOverlay, Save and Dispose work on the
 * unlocked bitmap after that.
 */
using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using Jaltazo.Common.Geometry;

namespace Jaltazo.Krpano
{
    public class UnsafeBitmap : IDisposable
    {
        Bitmap bitmap;
        BitmapData bitmapData = null;
        unsafe Byte* scan;
        Int32 bitsPerPixel = 0;

        public Bitmap Bitmap { get { return bitmap; } set => bitmap = value; }

        public unsafe UnsafeBitmap(int w, int h)
        {
            Bitmap = new Bitmap(w, h);

            using (Graphics g = Graphics.FromImage(Bitmap))
            {
                using (System.Drawing.SolidBrush brush = new SolidBrush(Color.FromArgb(0, 0, 0, 0)))
                {
                    g.FillRectangle(brush, 0, 0, w, h);
                }
            }

            bitmapData = bitmap.LockBits(new Rectangle(0, 0, w, h),
          ImageLockMode.ReadWrite, bitmap.PixelFormat);
            scan = (Byte*)bitmapData.Scan0.ToPointer();

            bitsPerPixel = Image.GetPixelFormatSize(bitmap.PixelFormat);
        }

        public unsafe void SetPixel(ref int x, ref int y, Color color)
        {
            // A coordinate equal to Width or Height is pulled back by one, and the caller sees it
            // through ref. The offset assumes four bytes in B, G, R, A order, as in the 32-bit
            // ARGB format new Bitmap(w, h) uses: x 3, y 2, stride 400 gives 2 * 400 + 3 * 4 = 812.
            if (x == bitmap.Width) { x--; }
            if (y == bitmap.Height) { y--; }
            Byte* data = scan + y * bitmapData.Stride + x * bitsPerPixel / 8;
            *data = color.B;
            data[1] = color.G;
            data[2] = color.R;
            data[3] = color.A;
        }

        public void Finish(int index)
        {
            bitmap.UnlockBits(bitmapData);
            // Index 0 turns 90 degrees, 1 turns 270, 3 and 5 turn 180; any other index leaves the
            // image unturned.
            switch (index)
            {
                case 0:
                    bitmap.RotateFlip(RotateFlipType.Rotate90FlipNone);
                    break;
                case 1:
                    bitmap.RotateFlip(RotateFlipType.Rotate270FlipNone);
                    break;
                case 3:
                    bitmap.RotateFlip(RotateFlipType.Rotate180FlipNone);
                    break;
                case 5:
                    bitmap.RotateFlip(RotateFlipType.Rotate180FlipNone);
                    break;
            }
        }

        public void AddOverlay(Bitmap bmp)
        {
            // bmp is drawn first, scaled to this size, and the current image over it, so this
            // image covers bmp wherever opaque; the old bitmap is disposed and bmp stays with the
            // caller.
            Bitmap back = new Bitmap(bitmap.Width, bitmap.Height);
            using (Graphics gf1 = Graphics.FromImage(back))
            {
                using (var newbmp = bmp.Clone(new Rectangle(0, 0, bmp.Width, bmp.Height), bmp.PixelFormat))
                {
                    gf1.DrawImage(newbmp, 0, 0, bitmap.Width, bitmap.Height);
                }
                using (var newbmp = bitmap.Clone(new Rectangle(0, 0, bitmap.Width, bitmap.Height), bitmap.PixelFormat))
                {
                    gf1.DrawImage(newbmp, 0, 0, bitmap.Width, bitmap.Height);
                }

            }
            bitmap.Dispose();
            bitmap = back;
        }

        public void Save(string file)
        {
            // An existing file is removed first, then PNG is written.
            File.Delete(file);
            bitmap.Save(file, ImageFormat.Png);
        }

        public void Dispose()
        {
            bitmap.Dispose();
        }
    }
}
