/*
 * Tests RGBRegiStak stacking on synthetic grey frames: averaging with Add then Div, sigma clipping
 * of a hot pixel over five frames, DrawImage with an integer shift and with a rotation fixed by
 * two star pairs, a Fourier correlation offset read back as a shift, and Curve driven by Splines
 * tables. Stars builds frames of Gaussian stars, and Centroid measures where a star ends up after
 * drawing.
 */
using System;
using System.Drawing;
using CCDCatImgLib;
using CCDCatImgLib.Filters;
using CCDCatImgLib.Imaging;
using Xunit;

public class StackingTests
{
    // Grey image with Gaussian stars (sigma 1.5) at the given positions.
    static RGBImage Stars(int w, int h, params double[] xy)
    {
        var img = new RGBImage(w, h, 1);
        for (int y = 0; y < h; y++)
            for (int x = 0; x < w; x++)
                for (int s = 0; s < xy.Length; s += 2)
                    img.Data[img.IndexOf(x, y, 0)] += (float)Math.Exp(-((x - xy[s]) * (x - xy[s]) + (y - xy[s + 1]) * (y - xy[s + 1])) / 4.5);
        return img;
    }

    // Brightness-weighted centre of the 9x9 box around (cx, cy).
    static PointF Centroid(RGBImage img, double cx, double cy)
    {
        double sx = 0, sy = 0, s = 0;
        // The box spans 4 pixels either side of the truncated centre, so callers keep stars at
        // least 4 pixels from the edges.
        for (int y = (int)cy - 4; y <= (int)cy + 4; y++)
            for (int x = (int)cx - 4; x <= (int)cx + 4; x++)
            {
                double v = img.Data[img.IndexOf(x, y, 0)];
                sx += v * x; sy += v * y; s += v;
            }
        return new PointF((float)(sx / s), (float)(sy / s));
    }

    [Fact]
    public void AddThenDivGivesTheMeanOfThreeFrames()
    {
        var stack = new RGBRegiStak(2, 1, 3);
        foreach (float v in new[] { 0.1f, 0.2f, 0.6f })
        {
            var f = new RGBImage(2, 1, 3);
            // The three v values sum to 0.9, so the mean of pixel i is 0.3 * (i + 1) / 6.
            for (int i = 0; i < 6; i++) f.Data[i] = v * (i + 1) / 6;
            stack.Add(f);
        }
        stack.Div(3);
        for (int i = 0; i < 6; i++) Assert.Equal(0.3f * (i + 1) / 6, stack.Data[i], 5);
    }

    [Fact]
    public void SigmaClippingReplacesAHotPixelOfOneFrameByTheMean()
    {
        // Pixel 0 reads 0.2 in four frames and 1.0 (hot) in one; pixel 1 reads 0.5 everywhere.
        var frames = new RGBImage[5];
        var stack = new RGBRegiStak(2, 1, 1);
        for (int n = 0; n < 5; n++)
        {
            frames[n] = new RGBImage(2, 1, 1);
            frames[n].Data[0] = n == 3 ? 1f : 0.2f;
            frames[n].Data[1] = 0.5f;
            stack.Add(frames[n]);
        }
        stack.Frames = 5;
        // The calls run in order: SigmaInit after Frames is set, SigmaAdd on every frame,
        // CalcSigma, SigmaClip on each frame with its index, then SigmaEnd.
        stack.SigmaInit();
        foreach (var f in frames) stack.SigmaAdd(f);
        stack.CalcSigma();
        // With sigma 0.32 and factor 1.5 the limit is 0.48: the hot pixel's 0.64 from the mean is
        // clipped, and the 0.16 of the others is not.
        for (int n = 0; n < 5; n++) stack.SigmaClip(frames[n], 1.5f, n);
        stack.SigmaEnd();
        // mean 0.36, sigma 0.32: the hot 1.0 is replaced by 0.36, the four 0.2 stay.
        Assert.Equal((4 * 0.2f + 0.36f) / 5, stack.Data[0], 5);
        Assert.Equal(0.5f, stack.Data[1], 5);
    }

    [Fact]
    public void DrawImageWithAShiftMovesTheStarAndLeavesUncoveredPixelsZero()
    {
        var src = Stars(32, 32, 10, 12);
        var dst = new RGBRegiStak(32, 32, 1);
        dst.Data[dst.IndexOf(1, 20, 0)] = 0.7f;
        dst.DrawImage(src, new Point(3, -2));
        // The star at (10,12) moved by (3,-2) lands exactly on (13,10), where its peak is 1.
        Assert.Equal(1f, dst.Data[dst.IndexOf(13, 10, 0)]);
        // Source x starts at 3 after the shift, so (1,20) is not covered and keeps the 0.7 it
        // held; (5,31) would need source row 33 and stays 0.
        Assert.Equal(0.7f, dst.Data[dst.IndexOf(1, 20, 0)]);
        Assert.Equal(0f, dst.Data[dst.IndexOf(5, 31, 0)]);
    }

    [Fact]
    public void DrawImageWithARotationLandsTheStarsOnTheReferenceStars()
    {
        // The frame's stars are the reference stars turned by -8 degrees about (30, 34) and shifted.
        double t = -8 * Math.PI / 180;
        double[] r = { 22, 30, 46, 38 }, s = new double[4];
        for (int i = 0; i < 4; i += 2)
        {
            // Each reference star is rotated by t about (30,34), then moved 2 right and 1 up.
            s[i] = 30 + Math.Cos(t) * (r[i] - 30) - Math.Sin(t) * (r[i + 1] - 34) + 2;
            s[i + 1] = 34 + Math.Sin(t) * (r[i] - 30) + Math.Cos(t) * (r[i + 1] - 34) - 1;
        }
        var src = Stars(64, 64, s);
        var srcStars = new[] { new FloatPoint((float)s[0], (float)s[1]), new FloatPoint((float)s[2], (float)s[3]) };
        var refStars = new[] { new FloatPoint((float)r[0], (float)r[1]), new FloatPoint((float)r[2], (float)r[3]) };
        // Angle as FRRegistration.vb computes it from the star-line slopes.
        double ang = (Math.Atan((s[3] - s[1]) / (s[2] - s[0])) - Math.Atan((r[3] - r[1]) / (r[2] - r[0]))) * 180 / Math.PI;
        var dst = new RGBRegiStak(64, 64, 1);
        dst.DrawImage(src, ang, srcStars, refStars);
        for (int i = 0; i < 4; i += 2)
        {
            PointF c = Centroid(dst, r[i], r[i + 1]);
            // A centroid within 0.6 px of the reference star counts as landed.
            Assert.InRange(c.X, r[i] - 0.6, r[i] + 0.6);
            Assert.InRange(c.Y, r[i + 1] - 0.6, r[i + 1] + 0.6);
        }
    }

    [Fact]
    public void CorrelationShiftAsCorrDesplReadsItMovesTheFrameOntoTheBase()
    {
        // A 64-pixel window at (16,20); rad is half its width, which divides wrapped offsets into
        // positive and negative.
        const int FDim = 64, xIni = 16, yIni = 20, rad = FDim / 2;
        double[] stars = { 30, 40, 50, 55, 62, 30, 40, 70 };
        var baseImg = Stars(100, 100, stars);
        // The other frame has every star 5 px right and 3 px up.
        var moved = (double[])stars.Clone();
        for (int i = 0; i < moved.Length; i += 2) { moved[i] += 5; moved[i + 1] -= 3; }
        var other = Stars(100, 100, moved);

        // CorrDespl (FRRegistration.vb)
        var FI = (RGBImage)baseImg.Clone(new Rectangle(xIni, yIni, FDim, FDim));
        var ImgTMP = new RGBRegiStak(FDim, FDim, 1);
        // Drawing at (-16,-20) copies the same window of the other frame into ImgTMP.
        ImgTMP.DrawImage(other, new Point(-xIni, -yIni));
        int x = 0, y = 0;
        new AForge.Fourier.ComplexImage(FI).Correlation(ImgTMP, ref x, ref y);
        // Correlation offsets wrap around the window, so an index of 32 or more is negative: x =
        // 59 means -5.
        int xDespl = x >= rad ? x - FDim : x, yDespl = y >= rad ? y - FDim : y;
        Assert.Equal(new Point(-5, 3), new Point(xDespl, yDespl));

        // Corr
        var corr = new RGBRegiStak(100, 100, 1);
        // Shifting by (-5,3) undoes the 5 right and 3 up, so the star centre at (50,55) matches
        // the base frame.
        corr.DrawImage(other, new Point(xDespl, yDespl));
        Assert.Equal(baseImg.Data[baseImg.IndexOf(50, 55, 0)], corr.Data[corr.IndexOf(50, 55, 0)]);
    }

    [Fact]
    public void CurveFilterWithSplineValuesKeepsOrBendsLevelsAsThePointsSay()
    {
        var img = new RGBImage(3, 1, 3);
        for (int i = 0; i < img.Data.Length; i++) img.Data[i] = i / 9f;
        var spl = new Splines();
        // As Curves.vb builds its identity curve: each point inserted at 0.
        foreach (int p in new[] { 0, 85, 170, 255 }) spl.Points.Insert(0, new ControlPoint(p, p));
        var curve = new Curve { Values = Table(spl) };
        Assert.Equal(img.Data, curve.Apply(img).Data, new Near(1e-4f));

        spl.Points.Clear();
        spl.Points.Add(new ControlPoint(0, 0));
        spl.Points.Add(new ControlPoint(255, 255));
        // Inserting at 1 gives the order 0, 128, 255; the point (128,64) lowers level 128/255 to
        // 64/255, and the levels 2/9 and 8/9 drop below their inputs too.
        spl.Points.Insert(1, new ControlPoint(128, 64));
        curve.Values = Table(spl);
        img.Data[4] = 128 / 255f;
        RGBImage bent = curve.Apply(img);
        Assert.Equal(64 / 255f, bent.Data[4], 3);
        Assert.True(bent.Data[2] < img.Data[2] && bent.Data[8] < img.Data[8]);
    }

    // Curves.Values: the 65536 spline values copied into three columns.
    static float[,] Table(Splines spl)
    {
        float[] vals = null;
        // GetValues fills vals with 65536 samples of the spline, one for each level of the table.
        spl.GetValues(ref vals, 65536);
        var rs = new float[65536, 3];
        for (int i = 0; i < 65536; i++) rs[i, 0] = rs[i, 1] = rs[i, 2] = vals[i];
        return rs;
    }
}
