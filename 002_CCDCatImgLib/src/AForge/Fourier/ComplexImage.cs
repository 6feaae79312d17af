using System;
using CCDCatImgLib;

namespace AForge.Fourier
{
	/// <summary>
	/// Grey image (mean of the planes) held as complex values, for FFT cross-correlation.
	/// Width and height must be powers of two (registration windows are 64, 128 or 256).
	/// </summary>
	public class ComplexImage
	{
		private int width;
		private int height;
		private double[] re;
		private double[] im;

		public ComplexImage(RGBImage img)
		{
			width = img.Width;
			height = img.Height;
			re = Grey(img);
			im = new double[re.Length];
		}

		/// <summary>
		/// Peak position of IFFT(FFT(this) * conj(FFT(img))). The peak sits at the shift that moves
		/// img onto this image, modulo the window size (a peak past the middle is a negative shift).
		/// </summary>
		public void Correlation(RGBImage img, ref int x, ref int y)
		{
			double[] are = (double[])re.Clone(), aim = (double[])im.Clone();
			double[] bre = Grey(img), bim = new double[bre.Length];
			FFT2(are, aim, false);
			FFT2(bre, bim, false);
			for (int i = 0; i < are.Length; i++)
			{
				// a * conj(b)
				double r = are[i] * bre[i] + aim[i] * bim[i];
				double m = aim[i] * bre[i] - are[i] * bim[i];
				are[i] = r;
				aim[i] = m;
			}
			FFT2(are, aim, true);
			int best = 0;
			for (int i = 1; i < are.Length; i++)
				if (are[i] > are[best]) best = i;
			x = best % width;
			y = best / width;
		}

		private double[] Grey(RGBImage img)
		{
			int planes = img.ColorPlanes;
			double[] g = new double[width * height];
			for (int i = 0; i < g.Length; i++)
			{
				double s = 0;
				for (int c = 0; c < planes; c++) s += img.Data[i * planes + c];
				g[i] = s / planes;
			}
			return g;
		}

		/// <summary>2D FFT in place: rows, then columns.</summary>
		private void FFT2(double[] r, double[] m, bool inverse)
		{
			double[] lr = new double[width], li = new double[width];
			for (int y = 0; y < height; y++)
			{
				Array.Copy(r, y * width, lr, 0, width);
				Array.Copy(m, y * width, li, 0, width);
				FFT(lr, li, inverse);
				Array.Copy(lr, 0, r, y * width, width);
				Array.Copy(li, 0, m, y * width, width);
			}
			lr = new double[height]; li = new double[height];
			for (int x = 0; x < width; x++)
			{
				for (int y = 0; y < height; y++) { lr[y] = r[y * width + x]; li[y] = m[y * width + x]; }
				FFT(lr, li, inverse);
				for (int y = 0; y < height; y++) { r[y * width + x] = lr[y]; m[y * width + x] = li[y]; }
			}
		}

		/// <summary>Iterative radix-2 FFT; the inverse is not scaled (only the peak position is used).</summary>
		private static void FFT(double[] r, double[] m, bool inverse)
		{
			int n = r.Length;
			for (int i = 1, j = 0; i < n; i++)
			{
				int bit = n >> 1;
				for (; (j & bit) != 0; bit >>= 1) j ^= bit;
				j |= bit;
				if (i < j)
				{
					double t = r[i]; r[i] = r[j]; r[j] = t;
					t = m[i]; m[i] = m[j]; m[j] = t;
				}
			}
			for (int len = 2; len <= n; len <<= 1)
			{
				double a = (inverse ? 2 : -2) * System.Math.PI / len;
				double wr = System.Math.Cos(a), wi = System.Math.Sin(a);
				for (int i = 0; i < n; i += len)
				{
					double cr = 1, ci = 0;
					for (int k = 0; k < len / 2; k++)
					{
						int p = i + k, q = p + len / 2;
						double tr = r[q] * cr - m[q] * ci, ti = r[q] * ci + m[q] * cr;
						r[q] = r[p] - tr; m[q] = m[p] - ti;
						r[p] += tr; m[p] += ti;
						double nr = cr * wr - ci * wi;
						ci = cr * wi + ci * wr;
						cr = nr;
					}
				}
			}
		}
	}
}
