/*
 * Checks that RGBImage saves float data to TIFF and reads it back unchanged, and that it opens
 * BMP, JPEG, GIF, TIFF and 16-bit FITS files into planes ordered blue, green, red with levels
 * scaled to 0..1. It also checks that a file that cannot be read throws an exception naming the
 * file, that Clone makes a deep copy of the same subclass, and that HistoStretch, SubstractMean
 * and Normalize work on each plane on its own. Files are written to the temp folder under a
 * ccdcat_ prefix, and Near lets float sequences be compared within a tolerance.
 */
using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Text;
using CCDCatImgLib;
using Xunit;

public class RGBImageTests
{
    static string Tmp(string name) { return Path.Combine(Path.GetTempPath(), "ccdcat_" + name); }

    [Fact]
    public void TiffSavedForStackingReadsBackEqual()
    {
        // Calibrated frames hold values outside 0..1, and grey frames one plane.
        foreach (int planes in new[] { 3, 1 })
        {
            var img = new RGBImage(4, 3, planes);
            // Values run from -0.5 up to 35 * 0.137 - 0.5 = 4.295 with three planes (1.007 with
            // one), so the exact comparison below proves that out-of-range floats survive the
            // file.
            for (int i = 0; i < img.Data.Length; i++) img.Data[i] = i * 0.137f - 0.5f;
            string path = Path.Combine(Path.GetTempPath(), "ccdcat_out0.tif");
            img.Save(path, FreeImageAPI.FIF.FIF_TIFF, 0);
            var back = new RGBImage().FromFile(path);
            Assert.Equal(planes, back.ColorPlanes);
            Assert.Equal(img.Data, back.Data);
        }
    }

    [Fact]
    public void BmpJpgGifAndTifOpenWithBlueFirstPixels()
    {
        var formats = new[] { ImageFormat.Bmp, ImageFormat.Jpeg, ImageFormat.Gif, ImageFormat.Tiff };
        var exts = new[] { "bmp", "jpg", "gif", "tif" };
        for (int f = 0; f < 4; f++)
        {
            string path = Tmp("kind." + exts[f]);
            using (var bmp = new Bitmap(16, 8))
            {
                using (var g = Graphics.FromImage(bmp))
                {
                    g.Clear(Color.Red);
                    g.FillRectangle(Brushes.White, 8, 0, 8, 8);
                }
                bmp.Save(path, formats[f]);
            }
            // The left half of the bitmap is red and the right half white, so pixel (2,3) reads
            // red and pixel (13,3) reads white.
            var img = new RGBImage().FromFile(path);
            Assert.Equal(new[] { 16, 8, 3 }, new[] { img.Width, img.Height, img.ColorPlanes });
            float tol = f == 0 || f == 3 ? 0.001f : 0.06f;   // lossy jpg; the gif encoder keeps 5 bits
            Assert.InRange(img.Data[img.IndexOf(2, 3, 2)], 1 - tol, 1f);     // red
            Assert.InRange(img.Data[img.IndexOf(2, 3, 0)], 0f, tol);         // no blue
            Assert.InRange(img.Data[img.IndexOf(13, 3, 0)], 1 - tol, 1f);    // white
        }
    }

    [Fact]
    public void FitsSixteenBitWithBzeroOpensScaledWithTheFirstRowAtTheBottom()
    {
        var h = new StringBuilder();
        foreach (string c in new[] { "SIMPLE  =                    T", "BITPIX  =                   16", "NAXIS   =                    2",
            "NAXIS1  =                    2", "NAXIS2  =                    2", "BZERO   =                32768", "END" })
            h.Append(c.PadRight(80));
        // Two 2880-byte FITS blocks: the header cards padded with spaces, then the data block.
        var bytes = new byte[5760];
        Encoding.ASCII.GetBytes(h.ToString().PadRight(2880)).CopyTo(bytes, 0);
        short[] raw = { -32768, 32767, 0, -16384 };   // stored values: 0, 65535, 32768, 16384
        // Each 16-bit sample is written big-endian, high byte first.
        for (int i = 0; i < 4; i++) { bytes[2880 + 2 * i] = (byte)(raw[i] >> 8); bytes[2881 + 2 * i] = (byte)raw[i]; }
        string path = Tmp("img.fit");
        File.WriteAllBytes(path, bytes);

        var img = new RGBImage().FromFile(path);
        Assert.Equal(1, img.ColorPlanes);
        // BZERO 32768 lifts the stored shorts to 0..65535, which are then divided by 65535; the
        // file's second row (32768, 16384) comes first, so the first row is read as the bottom
        // row.
        Assert.Equal(new[] { 32768 / 65535f, 16384 / 65535f, 0f, 1f }, img.Data);
    }

    [Fact]
    public void ABadFileThrowsWithItsName()
    {
        string path = Tmp("bad.jpg");
        File.WriteAllText(path, "not an image");
        var e = Assert.ThrowsAny<Exception>(() => new RGBImage().FromFile(path));
        // The message must contain the full path, not only a generic error.
        Assert.Contains(path, e.Message);
    }

    [Fact]
    public void CloneOfAStackIsADeepCopyOfTheSameType()
    {
        RGBImage stack = new RGBRegiStak(2, 2, 1);
        var copy = (RGBImage)stack.Clone();
        copy.Data[0] = 1;
        Assert.IsType<RGBRegiStak>(copy);
        // The write to the copy leaves the stack at 0, so the data array is not shared.
        Assert.Equal(0f, stack.Data[0]);
    }

    [Fact]
    public void HistoStretchSubstractMeanAndNormalizeWorkPerPlane()
    {
        // Two pixels, planes b g r: plane 2 is flat.
        float[] v = { 0.2f, 0.1f, 0.5f, 0.6f, 0.3f, 0.5f };
        // Each call builds a fresh image, so the three operations never see each other's results.
        Func<RGBImage> make = () => { var i = new RGBImage(2, 1, 3); v.CopyTo(i.Data, 0); return i; };
        RGBImage a = make(), b = make(), c = make();
        a.HistoStretch();
        b.SubstractMean();
        c.Normalize();
        // HistoStretch maps plane 0 (0.2, 0.6) and plane 1 (0.1, 0.3) to 0 and 1; flat plane 2
        // keeps 0.5. Normalize divides by the plane mean: 0.2 / 0.4 = 0.5 and 0.6 / 0.4 = 1.5.
        Assert.Equal(new[] { 0f, 0f, 0.5f, 1f, 1f, 0.5f }, a.Data);
        Assert.Equal(new[] { -0.2f, -0.1f, 0f, 0.2f, 0.1f, 0f }, b.Data, new Near(1e-6f));
        Assert.Equal(new[] { 0.5f, 0.5f, 1f, 1.5f, 1.5f, 1f }, c.Data, new Near(1e-6f));
    }
}

/// <summary>
/// Equals accepts any two floats within tol of each other; GetHashCode gives 0 for every value so
/// it never separates two values that Equals would match.
/// </summary>
class Near : System.Collections.Generic.IEqualityComparer<float>
{
    readonly float tol;
    public Near(float tol) { this.tol = tol; }
    public bool Equals(float a, float b) { return Math.Abs(a - b) <= tol; }
    public int GetHashCode(float v) { return 0; }
}
