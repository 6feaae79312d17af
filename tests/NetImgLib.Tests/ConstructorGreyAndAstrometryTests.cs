/*
 * Checks in one test that the parameterised Clean and Vigneting constructors match the default
 * ones, and that three selective filters treat an 8bpp grey bitmap exactly as a 24bpp colour one.
 * It also checks that FindLightsSources keeps two far-apart stars apart and that CalcMat
 * interpolates sky position over three known stars. Bitmaps come from Img.Make, and single bytes
 * are read back with Img.Px.
 */
using System;
using System.Data;
using System.Drawing;
using AForge.Imaging.Filters;
using Astrometry;
using NetImgLib.Filters;
using Xunit;

namespace NetImgLib.Tests
{
    public class ConstructorGreyAndAstrometryTests
    {
        [Fact]
        public void ConstructorsGreyWindowsStarIDsAndThreeStarPlateGiveTheRightResult()
        {
            // Percentages from the constructors are fractions as from the setters: 128 -> 121 (Clean),
            // a 150 spot on 50 -> 100 (Vigneting).
            Bitmap flat = Img.Make(30, 30, (x, y) => 128);
            // A 3×3 block of 150 centred on (15,15) over a background of 50.
            Bitmap spot = Img.Make(30, 30, (x, y) => Math.Abs(x - 15) <= 1 && Math.Abs(y - 15) <= 1 ? 150 : 50);
            Assert.Equal(121, Img.Px(new Clean().Apply(flat), 15, 15));
            // Both Clean objects must give the 121 that FilterTests works out for cleaning 10 and
            // restoring 15 on a flat 128.
            Assert.Equal(121, Img.Px(new Clean(1, 10, 15, ChannelFlag.PlaneAll, true, false, Rectangle.Empty).Apply(flat), 15, 15));
            Assert.Equal(100, Img.Px(new Vigneting().Apply(spot), 15, 15));
            Assert.Equal(100, Img.Px(new Vigneting(1, 100, ChannelFlag.PlaneAll, ImgMathOp.Difference, true, Rectangle.Empty).Apply(spot), 15, 15));

            // A bright column gives on grey what it gives in colour: no ghost 3 px to its left.
            foreach (IFilter f in new IFilter[] { new SelectiveGaussianBlur(1, 3, true, true), new SelectiveUnsharpMask(1, 3, true, true), new SigmaReject(1, 3, true, true) })
            {
                // The final true makes an 8bpp grey bitmap; row 4 is the middle of the 9 rows.
                Bitmap grey = f.Apply(Img.Make(20, 9, (x, y) => x == 10 ? 250 : 100, true));
                Bitmap colour = f.Apply(Img.Make(20, 9, (x, y) => x == 10 ? 250 : 100));
                for (int x = 0; x < 20; x++)
                    Assert.Equal(Img.Px(colour, x, 4), Img.Px(grey, x, 4));
            }

            // Stars at (12,345) and (123,45) are two stars.
            Point[] stars = { new Point(12, 345), new Point(123, 45) };
            // Each star is a disc of radius 2 (squared distance at most 4) at 255 on a level of
            // 10.
            Bitmap field = Img.Make(160, 400, (x, y) =>
                Array.Exists(stars, s => (x - s.X) * (x - s.X) + (y - s.Y) * (y - s.Y) <= 4) ? 255 : 10);
            DataTable found = new AstrometryData().FoundStars;
            // Same arguments as the three-star test in ImagingTests except the fifth, which is 160
            // instead of 80.
            new AstrometryProcces().FindLightsSources(field, 100, found, 20, 160, 10, 6, 5, false);
            Assert.Equal(2, found.Rows.Count);

            // The plane through three known stars, AR folded into 0..24: -0.5 h is 23.5 h.
            AstrometryData data = new AstrometryData();
            // After the three text fields come AR in hours, declination in degrees, pixel x and
            // pixel y, so over these three stars AR = 0.5 + x/100 and Dec = 20 + y/100.
            data.KnownStarsData.Rows.Add("a", "c", "k", 0.5, 20.0, 0.0, 0.0);
            data.KnownStarsData.Rows.Add("b", "c", "k", 1.5, 20.0, 100.0, 0.0);
            data.KnownStarsData.Rows.Add("c", "c", "k", 0.5, 21.0, 0.0, 100.0);
            double ar = 0, dc = 0;
            // Pixel (-100, 30) lies outside the three stars: AR 0.5 - 1 = -0.5 and Dec 20 + 0.3 =
            // 20.3.
            data.CalcMat(-100, 30, ref ar, ref dc);
            Assert.Equal(23.5, ar, 10);
            Assert.Equal(20.3, dc, 10);
        }
    }
}
