using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.Runtime.InteropServices;

// GaussianBlur keeps its kernel in static fields, shared by every filter built on it, so the test
// classes run one at a time.
[assembly: Xunit.CollectionBehavior(DisableTestParallelization = true)]

namespace NetImgLib.Tests
{
    // Bitmaps the tests make and read, byte by byte (B, G, R for colour; the index for 8bpp grey).
    static class Img
    {
        public static Bitmap Make(int w, int h, Func<int, int, int> f, bool grey = false, PixelFormat fmt = PixelFormat.Format24bppRgb)
        {
            Bitmap b = grey ? AForge.Imaging.Image.CreateGrayscaleImage(w, h) : new Bitmap(w, h, fmt);
            int n = grey ? 1 : Image.GetPixelFormatSize(fmt) / 8;
            BitmapData d = b.LockBits(new Rectangle(0, 0, w, h), ImageLockMode.WriteOnly, b.PixelFormat);
            for (int y = 0; y < h; y++)
                for (int x = 0; x < w; x++)
                    for (int c = 0; c < n; c++)
                        Marshal.WriteByte(d.Scan0, y * d.Stride + x * n + c, (byte)(c == 3 ? 255 : f(x, y)));
            b.UnlockBits(d);
            return b;
        }

        // Channel c: 0 blue, 1 green, 2 red; ignored for 8bpp grey.
        public static int Px(Bitmap b, int x, int y, int c = 2)
        {
            bool g = b.PixelFormat == PixelFormat.Format8bppIndexed;
            BitmapData d = b.LockBits(new Rectangle(0, 0, b.Width, b.Height), ImageLockMode.ReadOnly, g ? b.PixelFormat : PixelFormat.Format24bppRgb);
            int v = Marshal.ReadByte(d.Scan0, y * d.Stride + (g ? x : x * 3 + c));
            b.UnlockBits(d);
            return v;
        }
    }
}
