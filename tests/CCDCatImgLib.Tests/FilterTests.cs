using System;
using System.Drawing;
using CCDCatImgLib;
using CCDCatImgLib.Astrometry;
using CCDCatImgLib.Astro;
using CCDCatImgLib.Filters;
using CCDCatImgLib.Imaging;
using CCDCatImgLib.Math3D;
using Xunit;

// GaussianBlur keeps its kernel in static fields, shared by every filter built on it, so the test
// classes run one at a time.
[assembly: CollectionBehavior(DisableTestParallelization = true)]

public class FilterTests
{
    static RGBImage Pixel(float b, float g, float r)
    {
        var img = new RGBImage(1, 1, 3);
        img.Data[0] = b; img.Data[1] = g; img.Data[2] = r;
        return img;
    }

    [Fact]
    public void FiltersSequenceRunsItsFiltersInOrderThroughIFilter()
    {
        var seq = new FiltersSequence();
        seq.Add(new Invert());
        seq.Add(new BrightnessCorrection(0.1));
        IFilter f = seq;
        // 0.2 inverts to 0.8, then brightness 0.1 maps 0..0.9 to 0.1..1.
        Assert.Equal(0.9f, f.Apply(Pixel(0.2f, 0.2f, 0.2f)).Data[0], 5);
    }

    [Fact]
    public void BrightnessAndContrastMoveLuminanceAndKeepHue()
    {
        // r 0.6 g 0.4 b 0.2: luminance 0.4, saturation 0.5, hue 30 (HSL truncates it to a whole
        // degree, hence the 0.01 tolerance).
        RGBImage img = Pixel(0.2f, 0.4f, 0.6f);
        // Luminance 0.4 -> 0.5.
        Assert.Equal(new[] { 0.25f, 0.5f, 0.75f }, new BrightnessCorrection(0.1).Apply(img).Data, new Near(0.01f));
        // Factor 2 stretches 0.25..0.75 to 0..1: luminance 0.4 -> 0.3.
        Assert.Equal(new[] { 0.15f, 0.3f, 0.45f }, new ContrastCorrection(2).Apply(img).Data, new Near(0.01f));
    }

    [Fact]
    public void HistogramAutoStretchGivesPlaneLimitsAndGraphsThePeak()
    {
        var img = new RGBImage(4, 1, 3);
        for (int x = 0; x < 4; x++)
            for (int p = 0; p < 3; p++) img.Data[img.IndexOf(x, 0, p)] = x == 3 ? 0.75f : 0.3f + 0.1f * p;
        var hist = new Histogram(img);
        hist.AutoStretch(opMode.G);
        Assert.Equal(0.4f * 65536, hist.MinV[1], 1);
        Assert.Equal(0.75f * 65536, hist.MaxV[1], 1);
        Assert.Equal((0.4f + 0.75f) / 2 * 65536, hist.MedV[1], 1);

        // Three of four pixels of plane 0 sit in bin 76: that column of the graph reaches the top.
        using (var bmp = new Bitmap(256, 256))
        {
            using (var g = Graphics.FromImage(bmp)) hist.GetGraph(g, 255, 255, opMode.B);
            Assert.True(bmp.GetPixel(76, 1).B > 100);
            Assert.Equal(0, bmp.GetPixel(150, 1).B);
        }
    }

    [Fact]
    public void GaussianBlurOnALineShorterThanItsKernelKeepsAFlatLevel()
    {
        // Radius 2 has 11 taps, more than a 5-pixel line holds: the taps used stay centred and are
        // divided by their own sum.
        var flat = new RGBImage(5, 5, 1);
        for (int i = 0; i < flat.Data.Length; i++) flat.Data[i] = 0.5f;
        Assert.Equal(0.5f, new GaussianBlur(2).Apply(flat).Data[flat.IndexOf(2, 2, 0)], 5);
    }

    [Fact]
    public void ThreeStarCalcMatInterpolatesSkyCoordinates()
    {
        var data = new AstrometryData();
        // AR = 10 + x/1000 hours, DC = 20 - y/100 degrees.
        foreach (var s in new[] { new[] { 0.0, 0 }, new[] { 100.0, 0 }, new[] { 0.0, 200 } })
            data.KnownStarsData.Rows.Add("s", "c", "k", 10 + s[0] / 1000, 20 - s[1] / 100, s[0], s[1]);
        double ar = 0, dc = 0;
        string msg = null;
        Assert.True(data.CalcMat(50, 100, ref ar, ref dc, ref msg));
        Assert.Equal(10.05, ar, 9);
        Assert.Equal(19, dc, 9);

        // The same star matrix times its inverse, through Multiply, is the identity.
        var m = new Matrix3D(0, 0, 1, 100, 0, 1, 0, 200, 1);
        m.Multiply(m.Inverse());
        for (int i = 0; i < 3; i++)
            for (int j = 0; j < 3; j++) Assert.Equal(i == j ? 1 : 0, m.M[i, j], 9);
    }

    [Fact]
    public void JulianDayOfJ2000IsTheEpoch()
    {
        Assert.Equal(2451545.0, new Time().JulianDay(1, 1, 2000, 12), 6);
    }
}
