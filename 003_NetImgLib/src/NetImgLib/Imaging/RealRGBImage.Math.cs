using System;
using System.Drawing;

namespace NetImgLib.Imaging
{
	public partial class RealRGBImage
	{
		// Per-channel mean, minimum, maximum and standard deviation, and where R is largest. Grey
		// images hold their data in R only, so its figures stand for G and B too.
		public void Info()
		{
			float[][,] planes = { dataR, dataG, dataB };
			float[] mean = new float[3], min = new float[3], max = new float[3], sigma = new float[3];
			int n = greyImage ? 1 : 3;
			for (int p = 0; p < n; p++)
			{
				double sum = 0, sum2 = 0;
				min[p] = float.MaxValue;
				max[p] = float.MinValue;
				for (int y = 0; y < height; y++)
				{
					for (int x = 0; x < width; x++)
					{
						float v = planes[p][y, x];
						sum += v;
						sum2 += (double)v * v;
						min[p] = Math.Min(min[p], v);
						if (v > max[p])
						{
							max[p] = v;
							if (p == 0) maxLocation = new Point(x, y);
						}
					}
				}
				double count = (double)width * height;
				mean[p] = (float)(sum / count);
				sigma[p] = (float)Math.Sqrt(Math.Max(0, sum2 / count - (sum / count) * (sum / count)));
			}
			for (int p = n; p < 3; p++)
			{
				mean[p] = mean[0]; min[p] = min[0]; max[p] = max[0]; sigma[p] = sigma[0];
			}
			meanR = mean[0]; minR = min[0]; maxR = max[0]; sigmaR = sigma[0];
			meanG = mean[1]; minG = min[1]; maxG = max[1]; sigmaG = sigma[1];
			meanB = mean[2]; minB = min[2]; maxB = max[2]; sigmaB = sigma[2];
		}

		public void Divide(float r, float g, float b)
		{
			Each(r, g, b, (v, k) => v / k);
		}

		public void Substract(float r, float g, float b)
		{
			Each(r, g, b, (v, k) => v - k);
		}

		public void Multiply(float r, float g, float b)
		{
			Each(r, g, b, (v, k) => v * k);
		}

		public void Substract(RealRGBImage im)
		{
			Each(im, (v, w) => v - w);
		}

		public void AddRealRGBImage(RealRGBImage im)
		{
			Each(im, (v, w) => v + w);
		}

		public void DivideRealRGBImage(RealRGBImage im)
		{
			Each(im, (v, w) => v / w);
		}

		// op(value, k) on each pixel, with k = r, g, b for the three channels (R only for grey images).
		private void Each(float r, float g, float b, Func<float, float, float> op)
		{
			for (int y = 0; y < height; y++)
				for (int x = 0; x < width; x++)
				{
					dataR[y, x] = op(dataR[y, x], r);
					if (!greyImage) { dataG[y, x] = op(dataG[y, x], g); dataB[y, x] = op(dataB[y, x], b); }
				}
		}

		// op(value, other) with the same pixel of im (R only for grey images).
		private void Each(RealRGBImage im, Func<float, float, float> op)
		{
			for (int y = 0; y < height; y++)
				for (int x = 0; x < width; x++)
				{
					dataR[y, x] = op(dataR[y, x], im.dataR[y, x]);
					if (!greyImage) { dataG[y, x] = op(dataG[y, x], im.dataG[y, x]); dataB[y, x] = op(dataB[y, x], im.dataB[y, x]); }
				}
		}
	}
}
