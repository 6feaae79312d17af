/*
 * Converts one colour between RGB and HSL, writing into an object the caller supplies. HSL2RGB
 * calls the private Hue_2_RGB helper once per channel. Hue is carried as whole degrees, so a round
 * trip drops any fractional degree.
 */
using System;
using System.Drawing;
using System.Drawing.Imaging;

namespace CCDCatImgLib.Filters
{
	/// <summary>
	/// Color convertion helper.
	/// </summary>
	/// 
	public class ColorConverter
	{
        /// <summary>
        /// Convert RGB to HSL.
        /// </summary>
        /// 
        /// <param name="rgb">RGB color values</param>
        /// <param name="hsl">Variable to hold HSL values</param>
        /// 
        public static void RGB2HSL(RGB rgb, HSL hsl)
        {
            double r = rgb.Red;
            double g = rgb.Green;
            double b = rgb.Blue;

            double min = Math.Min(Math.Min(r, g), b);
            double max = Math.Max(Math.Max(r, g), b);
            double delta = max - min;
            double h;

            //Luminance
            hsl.Luminance = ((max + min) / 2);

            // Equal channels mean gray. HSL2RGB reads zero saturation back as all three channels
            // set to the luminance.
            if (delta == 0)
            {
                //Gray 0% Satiration, Hue undefined
                hsl.Hue = 0;
                hsl.Saturation = 0;
            }
            else
            {
                //Saturation
                hsl.Saturation = hsl.Luminance < 0.5 ? delta / (max + min) : delta / (2 - max - min);

                //Hue
                double deltaR = (((max - r) / 6) + (delta / 2)) / delta;
                double deltaG = (((max - g) / 6) + (delta / 2)) / delta;
                double deltaB = (((max - b) / 6) + (delta / 2)) / delta;

                // Red wins ties for the maximum, then green. For pure red (1,0,0): L = 0.5, S =
                // 1/(2-1-0) = 1 and deltaG = deltaB = 2/3, so h = 0 and Hue = 0.
                if (r == max)
                    h = deltaB - deltaG;
                else if (g == max)
                    h = (1.0 / 3) + deltaR - deltaB;
                else
                    h = (2.0 / 3) + deltaG - deltaR;

                if (h < 0)
                    h += 1.0;
                if (h > 1)
                    h -= 1.0;

                // The cast truncates, so a value just under a whole degree drops to the degree
                // below.
                hsl.Hue = (int)(h * 360);
            }
        }

        /// <summary>
        /// Convert HSL to RGB.
        /// </summary>
        /// 
        /// <param name="hsl">HSL color values</param>
        /// <param name="rgb">Variable to hold RGB values</param>
        /// 
        public static void HSL2RGB(HSL hsl, RGB rgb)
        {
            if (hsl.Saturation == 0)
            {
                rgb.Red = rgb.Green = rgb.Blue = (float)hsl.Luminance;
            }
            else
            {
                double p1, p2;
                double h = hsl.Hue / 360.0;

                // Example: Hue 0, S 1, L 0.5 gives p2 = 1.5 - 0.5 = 1 and p1 = 0. Red then takes
                // the plateau value 1, green the ramp start 0 and blue about 0, which rebuilds
                // pure red.
                p2 = hsl.Luminance < 0.5 ? hsl.Luminance * (1.0 + hsl.Saturation) : ((hsl.Luminance + hsl.Saturation) - (hsl.Luminance * hsl.Saturation));
                p1 = 2.0 * hsl.Luminance - p2;
                rgb.Red = (float)Hue_2_RGB(p1, p2, h + (1.0 / 3.0));
                rgb.Green = (float)Hue_2_RGB(p1, p2, h);
                rgb.Blue = (float)Hue_2_RGB(p1, p2, h - (1.0 / 3.0));

            }
        }

        /// <summary>
        /// Wraps vH into 0..1 once, which is enough for h ± 1/3 when Hue is in 0..359. It then maps
        /// vH piecewise: a ramp from v1 to v2 below 1/6, v2 below 1/2, a ramp back down below 2/3,
        /// and v1 beyond that.
        /// </summary>
        private static double Hue_2_RGB(double v1, double v2, double vH)
        {
            if (vH < 0)
                vH += 1;

            if (vH > 1)
                vH -= 1;

            if ((6 * vH) < 1)
                return (v1 + (v2 - v1) * 6 * vH);

            if ((2 * vH) < 1)
                return (v2);

            if ((3 * vH) < 2)
                return (v1 + (v2 - v1) * ((2.0 / 3) - vH) * 6);

            return (v1);
        }
	}
}
