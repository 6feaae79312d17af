/*
 * Tests RealRGBImage, which holds one float plane per channel with bytes scaled to 0..1, together
 * with its arithmetic and statistics. They also cover the Add, Divide, DeconvolutionLR and
 * Trilateral filters, and the astrometry star finder and plate solution. Bitmaps come from
 * Img.Make; Real converts them to floats and Flat makes uniform 4×3 ones. Levels such as 51 and
 * 102 are 0.2 and 0.4 of 255, so float results can be checked to five places.
 */
using System;
using System.Drawing;
using System.Drawing.Imaging;
using Astrometry;
using NetImgLib.Imaging;
using NetImgLib.RealImgFilters.Math;
using NetImgLib.RealImgFilters.Noise;
using Xunit;

namespace NetImgLib.Tests
{
    public class ImagingTests
    {
        /// <summary>
        /// FromBitmap returns the image, so the conversion chains into a single expression.
        /// </summary>
        static RealRGBImage Real(Bitmap b) { return new RealRGBImage().FromBitmap(b); }
        /// <summary>
        /// The image is 4 wide and 3 high; the float planes are indexed [y, x], so [1, 2] is row 1,
        /// column 2.
        /// </summary>
        static Bitmap Flat(int v, bool grey = false) { return Img.Make(4, 3, (x, y) => v, grey); }

        [Fact]
        public void RealRGBImageRoundTripsColourGreyAnd32bpp()
        {
            // A different byte at each pixel, so swapped rows, columns or channels would show.
            Func<int, int, int> f = (x, y) => (x * 37 + y * 11) % 256;
            Bitmap c = Real(Img.Make(7, 5, f)).ToBitmap();
            Bitmap g = Real(Img.Make(7, 5, f, true)).ToBitmap();
            // A 32bpp ARGB source with alpha 255, checked only in its float form.
            RealRGBImage argb = Real(Img.Make(7, 5, f, false, PixelFormat.Format32bppArgb));
            Assert.Equal(PixelFormat.Format8bppIndexed, g.PixelFormat);
            for (int y = 0; y < 5; y++)
                for (int x = 0; x < 7; x++)
                {
                    Assert.Equal(f(x, y), Img.Px(c, x, y, 0));
                    Assert.Equal(f(x, y), Img.Px(g, x, y));
                    Assert.Equal(f(x, y) / 255f, argb.DataR[y, x], 5);
                }
        }

        [Fact]
        public void RealRGBImageArithmeticAndStatistics()
        {
            RealRGBImage a = Real(Flat(51));
            a.AddRealRGBImage(Real(Flat(102)));     // 0.6
            a.Multiply(2, 2, 2);                     // 1.2
            a.Divide(4, 2, 4);                       // 0.3, 0.6, 0.3
            a.Substract(0.1f, 0.2f, 0.3f);           // 0.2, 0.4, 0
            // Subtraction is not clamped at 0: blue goes to -0.2, and dividing by 0.4 then gives
            // -0.5.
            a.Substract(Real(Flat(51)));             // 0, 0.2, -0.2
            a.DivideRealRGBImage(Real(Flat(102)));   // 0, 0.5, -0.5
            Assert.Equal(0f, a.DataR[1, 2], 5);
            Assert.Equal(0.5f, a.DataG[1, 2], 5);
            Assert.Equal(-0.5f, a.DataB[1, 2], 5);

            // One pixel of 0.8 at (2,1) among eleven of 0.2.
            RealRGBImage s = Real(Img.Make(4, 3, (x, y) => x == 2 && y == 1 ? 204 : 51));
            // Info fills MeanG, MinB, MaxR and MaxLocation, which are read below.
            s.Info();
            Assert.Equal((11 * 0.2f + 0.8f) / 12, s.MeanG, 5);
            Assert.Equal(0.2f, s.MinB, 5);
            Assert.Equal(0.8f, s.MaxR, 5);
            // MaxLocation is a Point (x, y), the reverse of the [y, x] order of the planes.
            Assert.Equal(new Point(2, 1), s.MaxLocation);
            // Stretching maps the minimum 0.2 to 0 and the maximum 0.8 to 1: (0.8 - 0.2) / 0.6 =
            // 1.
            s.HistoStretch();
            Assert.Equal(1f, s.DataR[1, 2], 5);
            Assert.Equal(0f, s.DataB[0, 0], 5);

            RealRGBImage g = Real(Flat(51, true));
            g.Multiply(3);
            // The grey image is at 0.6 after Multiply, and Normalize brings it to 1.
            g.Normalize();
            Assert.Equal(1f, g.DataR[0, 0], 5);
            // A grey source leaves DataG at exactly 0, even after normalising.
            Assert.Equal(0f, g.DataG[0, 0]);
        }

        [Fact]
        public void AddThenDivideGiveTheMeanOfSeveralImages()
        {
            // Add with a bitmap returns a RealRGBImage holding 30 + 60 in byte terms; the second
            // Add takes that sum and adds 90, giving 180.
            RealRGBImage sum = new Add(Flat(30)).Apply(Flat(60));
            sum = new Add(Flat(90)).Apply(sum);
            // 180 / 3 = 60 in each channel, converted back to bytes.
            Bitmap mean = new Divide(sum).Apply(3f).ToBitmap();
            Assert.Equal(60, Img.Px(mean, 1, 1, 0));
            Assert.Equal(60, Img.Px(mean, 3, 2, 2));
            // The scalar overload adds per channel: green is 0.2 + 0.2 = 0.4.
            RealRGBImage shifted = new Add(Real(Flat(51))).Apply(0.1f, 0.2f, 0.3f);
            Assert.Equal(0.4f, shifted.DataG[0, 0], 5);
            // Blue is 0.2 / 4 = 0.05.
            Assert.Equal(0.05f, new Divide(Real(Flat(51))).Apply(1f, 2f, 4f).DataB[0, 0], 5);
        }

        [Fact]
        public void DeconvolutionLRRunsAndLeavesTheImageAlone()
        {
            Bitmap img = Img.Make(8, 8, (x, y) => x * 30);
            // The point at (4,4) is the kernel; the result is discarded and only the source bitmap
            // is checked.
            new DeconvolutionLR(img, Img.Make(8, 8, (x, y) => x == 4 && y == 4 ? 255 : 0), 2);
            // Column 7 holds 7 × 30 = 210 in the source and must still read 210 after the run.
            Assert.Equal(210, Img.Px(img, 7, 3));
        }

        [Fact]
        public void TrilateralSmoothsNoiseAndKeepsAnEdge()
        {
            // The strong edge sets the gradient range; the noise beside it varies far less and is smoothed.
            Func<int, int, int> f = (x, y) => x < 12 ? 100 + ((x * 7 + y * 13) % 5 - 2) * 5 : 250;
            Bitmap r = new Trilateral().Apply(Img.Make(24, 16, f), 3f);
            // Sums the absolute deviation from 100 over rows 2..13 and columns 2..8, inside the
            // noisy half (levels 90 to 110) and away from the edge at x = 12.
            double before = 0, after = 0;
            for (int y = 2; y < 14; y++)
                for (int x = 2; x < 9; x++)
                {
                    before += Math.Abs(f(x, y) - 100);
                    after += Math.Abs(Img.Px(r, x, y) - 100);
                }
            Assert.True(after < before / 2, after + " vs " + before);
            // Far on the bright side the 250 stays above 240, and the noisy side stays near 100,
            // so the edge is not smeared.
            Assert.True(Img.Px(r, 20, 8) > 240 && Img.Px(r, 4, 8) < 130);
            // A 32bpp source is read as the same pixels.
            Assert.Equal(Img.Px(r, 4, 8), Img.Px(new Trilateral().Apply(Img.Make(24, 16, f, false, PixelFormat.Format32bppArgb), 3f), 4, 8));
        }

        [Fact]
        public void AstrometryProccesFindsTheStarsOfASyntheticField()
        {
            Point[] stars = { new Point(40, 30), new Point(100, 50), new Point(60, 90) };
            Bitmap field = Img.Make(160, 120, (x, y) =>
                Array.Exists(stars, s => (x - s.X) * (x - s.X) + (y - s.Y) * (y - s.Y) <= 4) ? 255 : 10);
            System.Data.DataTable found = new AstrometryData().FoundStars;
            new AstrometryProcces().FindLightsSources(field, 100, found, 20, 80, 10, 6, 5, false);
            // Exactly three rows, so no star is split in two and no noise is taken for a star.
            Assert.Equal(3, found.Rows.Count);
            // Each true centre must be matched by exactly one row within half a pixel in both
            // LocalX and LocalY.
            foreach (Point s in stars)
                Assert.Single(found.Select("LocalX > " + (s.X - 0.5) + " AND LocalX < " + (s.X + 0.5)
                    + " AND LocalY > " + (s.Y - 0.5) + " AND LocalY < " + (s.Y + 0.5)));
        }

        [Fact]
        public void AstrometryDataSolvesALinearPlate()
        {
            // The field centre is at 5 h (75°) and 20°, expressed in radians.
            double rad = Math.PI / 180, a = 5 * 15 * rad, d = 20 * rad;
            // Standard coordinates of pixel (x, y), then the sky position they project from (hours, degrees).
            Func<double, double, double[]> sky = (x, y) =>
            {
                // Standard coordinates are linear in the pixel: 1e-4 rad per pixel plus a small
                // rotation term, taken about pixel (160, 120).
                double csi = 1e-4 * (x - 160) + 2e-6 * (y - 120), eta = -2e-6 * (x - 160) + 1e-4 * (y - 120);
                // Inverse gnomonic projection from the tangent plane about (a, d), giving right
                // ascension in hours and declination in degrees.
                double q = Math.Cos(d) - eta * Math.Sin(d);
                return new[] { (a + Math.Atan2(csi, q)) / (15 * rad),
                    Math.Atan((Math.Sin(d) + eta * Math.Cos(d)) / Math.Sqrt(csi * csi + q * q)) / rad };
            };
            AstrometryData data = new AstrometryData();
            // Five reference stars spread over the frame, each given by its pixel (x, y).
            foreach (var p in new[] { new[] { 10.0, 20 }, new[] { 300.0, 40 }, new[] { 150.0, 250 }, new[] { 280.0, 260 }, new[] { 50.0, 200 } })
            {
                double[] s = sky(p[0], p[1]);
                data.KnownStarsData.Rows.Add("s", "c", "k", s[0], s[1], p[0], p[1]);
            }
            double ar = 0, dc = 0;
            // 5 and 20 are the centre used in sky; (200, 100) is the pixel to solve for.
            data.CalcMat(5, 20, 200, 100, ref ar, ref dc);
            // The pixel-to-standard-coordinate map is exactly linear, so the solution must match
            // the projection to 8 places in AR and 7 in Dec.
            Assert.Equal(sky(200, 100)[0], ar, 8);
            Assert.Equal(sky(200, 100)[1], dc, 7);
        }
    }
}
