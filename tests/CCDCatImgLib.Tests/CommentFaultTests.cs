using System;
using System.Drawing;
using CCDCatImgLib;
using CCDCatImgLib.Filters;
using CCDCatImgLib.ImgMath;
using CCDCatImgLib.Imaging;
using Xunit;

// Faults the first commit's comments told of, each mended.
public class CommentFaultTests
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
        // Bicubic resize and rotation of a flat image stay flat at the edges (were 0.4896 and 0.42);
        // a nearest rotation gives the fill colour just outside the top and left edges.
        Assert.All(new Resize(8, 8, InterpolationMethod.Bicubic).Apply(Flat(4, 4, 1, 0.5f)).Data, v => Assert.Equal(0.5f, v, 4));
        Assert.All(new Rotate(30, InterpolationMethod.Bicubic).Apply(Flat(10, 10, 1, 0.5f)).Data,
            v => Assert.True(v == 0 || Math.Abs(v - 0.5f) < 1e-4, v.ToString()));
        RGBImage rot = new Rotate(30, InterpolationMethod.NearestNeighbor).Apply(Flat(10, 10, 1, 0.5f));
        Assert.Equal(0f, rot.Data[rot.IndexOf(6, 0, 0)]);
        Assert.Equal(0f, rot.Data[rot.IndexOf(0, 4, 0)]);

        // A hot pixel: no Amount leaves the image (was all 0); Amount 100 with "Usar Gaussiana"
        // unchecked puts the mean of the others in its place (was 0.48).
        RGBImage hot = Flat(9, 9, 1, 0.5f);
        hot.Data[40] = 0.8f;
        var sgb = new SelectiveGaussianBlur();
        sgb.BorderProtection = false;
        sgb.SigmaFactor = 2;
        Assert.Equal(hot.Data, sgb.Apply(hot).Data);
        sgb.Amount = 100;
        Assert.Equal(0.5f, sgb.Apply(hot).Data[40], 4);

        // Shift keeps the top-left pixel (was 1).
        Assert.Equal(0.5f, new Shift().Apply(Flat(4, 4, 1, 0.5f)).Data[0], 4);

        // DDP colour enhance divides every plane by its own blurred value (G, B were 0.2667, 0.1333).
        var rgb = new RGBImage(6, 6, 3);
        for (int i = 0; i < rgb.Data.Length; i++) rgb.Data[i] = 0.2f * (i % 3 + 1);
        var ddp = new DDP(1, 1, 1, 0);
        ddp.ColorEnhance = true;
        RGBImage d = ddp.Apply(rgb);
        Assert.Equal(new[] { 0.125f, 0.25f, 0.5f }, new[] { d.Data[21], d.Data[22], d.Data[23] }, new Near(1e-4f));

        // A sequence cuts to the rectangle once (was 3x3).
        var seq = new FiltersSequence();
        seq.Add(new GammaCorrection(1));
        seq.Add(new Invert());
        RGBImage cut = seq.Apply(Flat(10, 10, 1, 0.5f), new Rectangle(2, 2, 5, 5));
        Assert.Equal(new[] { 5, 5 }, new[] { cut.Width, cut.Height });

        // Image operations on a rectangle lower in a narrow image equal those on the cut
        // (Diferencia of an image with itself was -0.0575 here, not 0).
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

        // Clean and Vigneting take their constructors' percentages as percentages (were -67.5 and 1).
        Assert.Equal(0.475f, new Clean().Apply(Flat(20, 20, 1, 0.5f)).Data[210], 4);
        RGBImage bump = Flat(9, 9, 1, 0.5f);
        bump.Data[40] = 0.51f;
        Assert.Equal(0.01f, new Vigneting().Apply(bump).Data[40], 4);
    }
}
