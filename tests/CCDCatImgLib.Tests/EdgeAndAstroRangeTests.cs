using System;
using System.Data;
using System.Drawing;
using CCDCatImgLib;
using CCDCatImgLib.Astro;
using CCDCatImgLib.Astrometry;
using CCDCatImgLib.Filters;
using CCDCatImgLib.ImgMath;
using CCDCatImgLib.Imaging;
using Xunit;

// Filters at image edges, on planes and on rectangles; astronomical angles, times, plate solutions
// and star IDs.
public class EdgeAndAstroRangeTests
{
    static RGBImage Flat(int w, int h, int planes, float v)
    {
        var img = new RGBImage(w, h, planes);
        for (int i = 0; i < img.Data.Length; i++) img.Data[i] = v;
        return img;
    }

    [Fact]
    public void FiltersKeepEdgePixelsPlanesAndRectangles()
    {
        // Bicubic resize and rotation of a flat image stay flat at the edges;
        // a nearest rotation gives the fill colour just outside the top and left edges.
        Assert.All(new Resize(8, 8, InterpolationMethod.Bicubic).Apply(Flat(4, 4, 1, 0.5f)).Data, v => Assert.Equal(0.5f, v, 4));
        Assert.All(new Rotate(30, InterpolationMethod.Bicubic).Apply(Flat(10, 10, 1, 0.5f)).Data,
            v => Assert.True(v == 0 || Math.Abs(v - 0.5f) < 1e-4, v.ToString()));
        RGBImage rot = new Rotate(30, InterpolationMethod.NearestNeighbor).Apply(Flat(10, 10, 1, 0.5f));
        Assert.Equal(0f, rot.Data[rot.IndexOf(6, 0, 0)]);
        Assert.Equal(0f, rot.Data[rot.IndexOf(0, 4, 0)]);

        // A hot pixel: no Amount leaves the image; Amount 100 with "Usar Gaussiana"
        // unchecked puts the mean of the others in its place.
        RGBImage hot = Flat(9, 9, 1, 0.5f);
        hot.Data[40] = 0.8f;
        var sgb = new SelectiveGaussianBlur();
        sgb.BorderProtection = false;
        sgb.SigmaFactor = 2;
        Assert.Equal(hot.Data, sgb.Apply(hot).Data);
        sgb.Amount = 100;
        Assert.Equal(0.5f, sgb.Apply(hot).Data[40], 4);

        // Shift keeps the top-left pixel.
        Assert.Equal(0.5f, new Shift().Apply(Flat(4, 4, 1, 0.5f)).Data[0], 4);

        // DDP colour enhance divides every plane by its own blurred value.
        var rgb = new RGBImage(6, 6, 3);
        for (int i = 0; i < rgb.Data.Length; i++) rgb.Data[i] = 0.2f * (i % 3 + 1);
        var ddp = new DDP(1, 1, 1, 0);
        ddp.ColorEnhance = true;
        RGBImage d = ddp.Apply(rgb);
        Assert.Equal(new[] { 0.125f, 0.25f, 0.5f }, new[] { d.Data[21], d.Data[22], d.Data[23] }, new Near(1e-4f));
        // Its defaults (A 10, B 0, K 1) give I / (M + 10), not a white image.
        Assert.Equal(0.5f / 10.5f, new DDP().Apply(Flat(6, 6, 1, 0.5f)).Data[14], 4);

        // A sequence cuts to the rectangle once.
        var seq = new FiltersSequence();
        seq.Add(new GammaCorrection(1));
        seq.Add(new Invert());
        RGBImage cut = seq.Apply(Flat(10, 10, 1, 0.5f), new Rectangle(2, 2, 5, 5));
        Assert.Equal(new[] { 5, 5 }, new[] { cut.Width, cut.Height });

        // Image operations on a rectangle lower in a narrow image equal those on the cut.
        var tall = new RGBImage(3, 300, 1);
        for (int i = 0; i < tall.Data.Length; i++) tall.Data[i] = 0.1f + (i / 3) / 400f;
        var rect = new Rectangle(0, 23, 3, 254);
        RGBImage part = (RGBImage)tall.Clone(rect);
        Func<RGBImage, IFilter>[] ops = { i => new ImgAbsDiff(i), i => new ImgAdd(i), i => new ImgDifference(i),
            i => new ImgDiv(i), i => new ImgMul(i), i => new ImgNormalizeDiv(i), i => new ImgSubstract(i) };
        foreach (var op in ops)
            Assert.Equal(op(part).Apply(part).Data, op(tall).Apply(tall, rect).Data, new Near(1e-6f));

        // The histogram graph draws no line down its left edge.
        using (var bmp = new Bitmap(256, 256))
        {
            using (var g = Graphics.FromImage(bmp)) new Histogram(Flat(4, 1, 3, 0.5f)).GetGraph(g, 255, 255, opMode.B);
            Assert.Equal(0, bmp.GetPixel(0, 30).B);
        }

        // Clean and Vigneting take their constructors' percentages as percentages.
        Assert.Equal(0.475f, new Clean().Apply(Flat(20, 20, 1, 0.5f)).Data[210], 4);
        RGBImage bump = Flat(9, 9, 1, 0.5f);
        bump.Data[40] = 0.51f;
        Assert.Equal(0.01f, new Vigneting().Apply(bump).Data[40], 4);
    }

    [Fact]
    public void AnglesAndTimesFoldIntoOneTurnAndTwoStarPolarFormsRoundTrip()
    {
        // Right ascensions and sidereal times fold into 0..360 and 0..24.
        double ra = 0, dc = 0, r = 0;
        new Coordinates().Rect2Esferic(0, -1, 0, ref ra, ref dc, ref r);
        Assert.Equal(270, ra, 9);
        var t = new Time();
        Assert.Equal(13.18, t.SideralTime(10, 4, 1987), 0.01);
        Assert.Equal(13.18, t.SideralTime(10, 4, 1987, 0), 0.01);
        Assert.Equal(21.25, t.SideralLocalTime(10, 4, 1987, 19 + 21 / 60.0, -170), 0.01);

        // 1582-10-15 is the first Gregorian day.
        Assert.Equal(2299160.5, t.JulianDay(15, 10, 1582, 0), 6);

        // The two-star drift is star 2's less star 1's, and its inverse gives back the polar errors.
        var pa = new PolarAlign();
        var t1 = new DateTime(2020, 3, 1, 22, 0, 0);
        var t2 = new DateTime(2020, 3, 1, 23, 30, 0);
        double a1 = 0, d1 = 0, a2 = 0, d2 = 0, dra = 0, ddc = 0, alt = 0, az = 0;
        pa.DeltaARDCFromDeltaAzmAlt(40, -3, 5.5, 10, t1, 0.5, 0.3, ref a1, ref d1);
        pa.DeltaARDCFromDeltaAzmAlt(40, -3, 9, 30, t2, 0.5, 0.3, ref a2, ref d2);
        pa.DeltaARDCFromDeltaAzmAlt(40, -3, 5.5, 10, 9, 30, t1, t2, 0.5, 0.3, ref dra, ref ddc);
        Assert.Equal(a2 - a1, dra, 9);
        Assert.Equal(d2 - d1, ddc, 9);
        pa.DeltaAzmAltFromDeltaARDC(40, -3, 5.5, 10, 9, 30, t1, t2, dra, ddc, ref alt, ref az);
        Assert.Equal(0.5, alt, 9);
        Assert.Equal(0.3, az, 9);

        // A plate solution west of AR 0 gives 23.95.
        var data = new AstrometryData();
        foreach (var s in new[] { new[] { 0.0, 0 }, new[] { 100.0, 0 }, new[] { 0.0, 200 } })
            data.KnownStarsData.Rows.Add("s", "c", "k", 0.1 + s[0] / 1000, 20 - s[1] / 100, s[0], s[1]);
        string msg = null;
        Assert.True(data.CalcMat(-150, 0, ref ra, ref dc, ref msg));
        Assert.Equal(23.95, ra, 9);

        // Stars clicked at (12,345) and (123,45) are two stars.
        var field = Flat(160, 400, 1, 0.1f);
        foreach (var s in new[] { new Point(12, 345), new Point(123, 45) })
        {
            field.Data[field.IndexOf(s.X, s.Y, 0)] = 1;
            DataTable found = data.FoundStars;
            new AstrometryProcces().FindStarInZone(s, 5, ref field, ref found, 10);
        }
        Assert.Equal(2, data.FoundStars.Rows.Count);
    }
}
