/*
 * Unit tests for the NetImgLib filters: each builds a small synthetic bitmap with Img.Make, often
 * a single-pixel spot through Spot, applies one filter and reads bytes back with Img.Px. Several
 * run on both 24bpp colour and 8bpp grey. Some restrict the work to the red plane or to an area,
 * to check that channel selection and cropping hold. Expected numbers are either worked from the
 * filter formulas in the comments or bounded where only the direction of the change is fixed.
 */
using System.Drawing;
using NetImgLib.Filters;
using Xunit;

namespace NetImgLib.Tests
{
    public class FilterTests
    {
        // A spot of v at (cx, cy) on a flat level.
        static Bitmap Spot(int size, int level, int v, int cx, int cy, bool grey = false)
        {
            return Img.Make(size, size, (x, y) => x == cx && y == cy ? v : level, grey);
        }

        [Fact]
        public void GaussianBlurSpreadsAPointOnColourAndGreyAndCropsToArea()
        {
            // Radius 1 taps 0,12,54,90,54,12,0 (sum 222): 255 -> 103 -> 41 at the centre, 62 -> 25 beside it.
            foreach (bool grey in new[] { false, true })
            {
                // The spot sits 7 pixels from every edge, so all radius-1 taps fall inside the
                // image.
                Bitmap r = new GaussianBlur().Apply(Spot(15, 0, 255, 7, 7, grey));
                Assert.Equal(41, Img.Px(r, 7, 7));
                Assert.Equal(25, Img.Px(r, 8, 7));
                Assert.Equal(0, Img.Px(r, 0, 0));
            }
            // Only the red plane and the 7×7 area from (4,4) are processed; the spot at (7,7)
            // lands at (3,3) of the cropped result.
            Bitmap a = new GaussianBlur(1, ChannelFlag.PlaneRed, false, new Rectangle(4, 4, 7, 7)).Apply(Spot(15, 0, 255, 7, 7));
            Assert.Equal(new Size(7, 7), a.Size);
            Assert.Equal(41, Img.Px(a, 3, 3, 2));
            // Green reads 0 although the source spot is 255 in every channel: channels outside the
            // selected plane are not carried into the result.
            Assert.Equal(0, Img.Px(a, 3, 3, 1));

            // Radius 2 has 11 taps, more than a 5-pixel line holds: the taps used stay centred and
            // are divided by their own sum, so a flat level stays flat.
            Assert.Equal(200, Img.Px(new GaussianBlur { Radious = 2 }.Apply(Spot(5, 200, 200, 2, 2)), 2, 2));
        }

        [Fact]
        public void CleanBlendsAFlatImageAsItsFormulaSays()
        {
            // v = 128/255: (v - 0.1) * 0.85 + min(1, 2v - 0.1) * 0.15 = 0.4773 -> 121.
            foreach (bool grey in new[] { false, true })
            {
                Clean c = new Clean { PorcentClean = 10, PorcentRestore = 15 };
                Bitmap r = c.Apply(Img.Make(10, 10, (x, y) => 128, grey));
                Assert.Equal(121, Img.Px(r, 5, 5));
                // The result keeps the source layout: a grey input comes back 8bpp indexed, a
                // colour one does not.
                Assert.Equal(grey, r.PixelFormat == System.Drawing.Imaging.PixelFormat.Format8bppIndexed);
                // In the grey case GetPixel goes through the palette, so index 121 must map to an
                // equal-RGB grey.
                Assert.Equal(Color.FromArgb(121, 121, 121), r.GetPixel(5, 5));
            }
        }

        [Fact]
        public void UnsharpMaskSteepensAnEdgeOnItsChannel()
        {
            // A vertical edge between x = 5 at 100 and x = 6 at 150.
            Bitmap src = Img.Make(12, 6, (x, y) => x < 6 ? 100 : 150);
            Bitmap r = new UnsharpMask(1, 1, ChannelFlag.PlaneRed, false, Rectangle.Empty).Apply(src);
            // Unsharp masking overshoots on both sides of the edge: the dark side dips below 95
            // and the bright side rises above 155.
            Assert.True(Img.Px(r, 5, 3) < 95);
            Assert.True(Img.Px(r, 6, 3) > 155);
            // Column 0 is far from the edge and keeps its level.
            Assert.Equal(100, Img.Px(r, 0, 3));
            Assert.Equal(0, Img.Px(r, 6, 3, 1));
        }

        [Fact]
        public void VignetingRemovesAGradientAndKeepsAStar()
        {
            // A 5-pixel star of 250 at (10,10) over a horizontal ramp 50 + 5x, which runs from 50
            // at the left to 145 at the right.
            Bitmap src = Img.Make(20, 20, (x, y) => (x - 10) * (x - 10) + (y - 10) * (y - 10) <= 1 ? 250 : 50 + 5 * x);
            Vigneting v = new Vigneting { Radious = 2, Porcent = 100, MinimumSize = 2, ApplyGamma = false };
            Bitmap r = v.Apply(src);
            // Both ends of the ramp fall below 25, so the background is taken out whatever its
            // local level.
            Assert.True(Img.Px(r, 2, 3) < 25 && Img.Px(r, 17, 3) < 25);
            Assert.True(Img.Px(r, 10, 10) > 150);
            v.ApplyGamma = true;
            v.GammaFactor = 2;
            // With gamma 2 the same background pixel comes out brighter than without gamma; .R
            // reads the same red byte that Px reads by default.
            Assert.True(v.Apply(src).GetPixel(2, 3).R > Img.Px(r, 2, 3));
        }

        [Fact]
        public void CorrelationShiftsByItsKernelAndConvolutionFlipsIt()
        {
            // The only 1 sits to the right of centre.
            float[,] k = { { 0, 0, 0 }, { 0, 0, 1 }, { 0, 0, 0 } };
            Bitmap src = Spot(9, 0, 200, 4, 4);
            // Correlation gives each pixel the value of its right neighbour, so the spot at (4,4)
            // shows up at (3,4).
            Assert.Equal(200, Img.Px(new Correlation(k).Apply(src), 3, 4));
            Bitmap conv = new Convolution(k).Apply(src);
            // Convolution mirrors the kernel, so the spot moves the other way, to (5,4), and its
            // old place empties.
            Assert.Equal(200, Img.Px(conv, 5, 4));
            Assert.Equal(0, Img.Px(conv, 4, 4));
            // A kernel set after the default constructor is flipped too.
            Assert.Equal(200, Img.Px(new Convolution { Kernel = k }.Apply(src), 5, 4));
        }

        [Fact]
        public void MinMaxErodesAndDilatesOverARoundWindow()
        {
            Bitmap src = Spot(9, 50, 200, 4, 4);
            // A single bright pixel cannot survive a minimum taken over a window that holds
            // background.
            Assert.Equal(50, Img.Px(new MinMax(1, 1, MinMax.type.Minimum).Apply(src), 4, 4));
            Bitmap max = new MinMax(1, 1, MinMax.type.Maximum).Apply(src);
            Assert.Equal(200, Img.Px(max, 5, 4));
            // The maximum reaches the direct neighbour (5,4) but not the diagonal (5,5): the
            // radius-1 window is round and leaves out its corners.
            Assert.Equal(50, Img.Px(max, 5, 5));
        }

        [Fact]
        public void MedianTakesTheSquareWindowsExtreme()
        {
            Bitmap src = Spot(9, 50, 200, 4, 4, true);
            Assert.Equal(50, Img.Px(new Median(1, 3, Median.type.Minimum).Apply(src), 4, 4));
            // Unlike MinMax, this square window includes the diagonal, so (5,5) takes the 200.
            Assert.Equal(200, Img.Px(new Median(1, 3, Median.type.Maximum).Apply(src), 5, 5));
        }

        [Fact]
        public void SelectiveGaussianBlurReplacesOnlyTheOutlier()
        {
            Bitmap r = new SelectiveGaussianBlur(1, 3, true, true).Apply(Spot(9, 100, 255, 4, 4));
            // The 255 outlier is replaced by a value near the 100 background, while its inlier
            // neighbour stays at exactly 100.
            Assert.InRange(Img.Px(r, 4, 4), 100, 110);
            Assert.Equal(100, Img.Px(r, 3, 4));
        }

        [Fact]
        public void SigmaRejectClipsOnlyTheHighSideWhenAsked()
        {
            // A bright outlier at (4,4) and a dark one at (10,10), both on a level of 100.
            Bitmap src = Img.Make(15, 15, (x, y) => x == 4 && y == 4 ? 255 : x == 10 && y == 10 ? 0 : 100);
            Bitmap r = new SigmaReject(1, 3, true, false).Apply(src);
            Assert.InRange(Img.Px(r, 4, 4), 100, 110);
            // With the last argument false, the dark outlier is left at 0 while the bright one is
            // clipped.
            Assert.Equal(0, Img.Px(r, 10, 10));
        }

        [Fact]
        public void SelectiveUnsharpMaskSharpensInliersAndReplacesTheOutlier()
        {
            Bitmap r = new SelectiveUnsharpMask(1, 3, true, true).Apply(Spot(9, 100, 255, 4, 4));
            Assert.InRange(Img.Px(r, 4, 4), 99, 101);
            // The neighbour is sharpened rather than replaced, and it ends below the 100
            // background.
            Assert.True(Img.Px(r, 3, 4) < 100);
        }
    }
}
