/*
 * Changes luminance on a copy of the image and leaves the source untouched. The rectangle overload
 * copies the clipped region, runs the whole-image overload on it and frees the temporary copy. A
 * one-plane image has its value remapped directly; colour pixels go through HSL and back, so only
 * luminance changes.
 */
using System;
using System.Drawing;
using AForge.Math;

namespace CCDCatImgLib.Filters
{
	/// <summary>
	/// Maps luminance linearly from the InLuminance range to the OutLuminance range, keeping hue
	/// and saturation; luminance outside the input range takes the nearer output limit.
	/// </summary>
	public class HSLLinear : IFilter
	{
		private RangeD inLuminance = new RangeD(0, 1);
		private RangeD outLuminance = new RangeD(0, 1);

		public RangeD InLuminance { get { return inLuminance; } set { inLuminance = value; } }
		public RangeD OutLuminance { get { return outLuminance; } set { outLuminance = value; } }

		public RGBImage Apply(RGBImage srcImg, Rectangle rect)
		{
			RGBImage tempImg = (RGBImage)srcImg.Clone(rect);
			RGBImage lastImg = Apply(tempImg);
			tempImg.Dispose();
			return lastImg;
		}

		public RGBImage Apply(RGBImage srcImg)
		{
			RGBImage lastImg = (RGBImage)srcImg.Clone();
			float[] d = lastImg.Data;
			int planes = srcImg.ColorPlanes;
			// The slope is computed once for all pixels; with input 0.2..0.6 and output 0..1, k is
			// 2.5. If the input limits are equal, k is never used, because Map returns a limit
			// before reaching it.
			double k = (outLuminance.Max - outLuminance.Min) / (inLuminance.Max - inLuminance.Min);
			RGB rgb = new RGB();
			HSL hsl = new HSL();
			for (int i = 0; i < d.Length; i += planes)
			{
				if (planes == 1)
				{
					d[i] = (float)Map(d[i], k);
					continue;
				}
				rgb.Red = d[i + RGB.R]; rgb.Green = d[i + RGB.G]; rgb.Blue = d[i + RGB.B];
				ColorConverter.RGB2HSL(rgb, hsl);
				hsl.Luminance = Map(hsl.Luminance, k);
				ColorConverter.HSL2RGB(hsl, rgb);
				d[i + RGB.R] = rgb.Red; d[i + RGB.G] = rgb.Green; d[i + RGB.B] = rgb.Blue;
			}
			return lastImg;
		}

		private double Map(double l, double k)
		{
			if (l >= inLuminance.Max) return outLuminance.Max;
			if (l <= inLuminance.Min) return outLuminance.Min;
			// With the example above, l = 0.4 gives (0.4 - 0.2) * 2.5 + 0 = 0.5.
			return (l - inLuminance.Min) * k + outLuminance.Min;
		}
	}
}
