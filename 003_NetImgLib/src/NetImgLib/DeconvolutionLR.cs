/*
 * Runs a Lucy–Richardson style iteration entirely inside the constructor. The image and PSF become
 * flat grey arrays of width·height values, indexed x + y·width, and the PSF is scaled to sum to 1.
 * Each of the maxiter passes divides the image by the blurred estimate p1 and derives conv through
 * convolve and regroup. It then multiplies the estimate AReye by conv and reblurs AReye into p1.
 * regroup copies element by element, so convF is scratch space reused by every convolve/regroup
 * pair.
 */
using System;
using System.Drawing;

namespace NetImgLib
{
	/// <summary>
	/// Perfoms a Lucy-Richardson deconvolution.
	/// This is very slow specially if protyped in in C#
	/// </summary>
	public class DeconvolutionLR
	{
		public DeconvolutionLR(System.Drawing.Bitmap img, Bitmap psf, int maxiter)
		{
			double sum;
			int x, y;
			int width = img.Width;
			int height = img.Height;
			int imagesize = height * width;

			// New double arrays start at zero, so the PSF sits in the top-left corner of an
			// image-sized array with zeros elsewhere.
			double[] imData = new double[imagesize], conv = new double[imagesize], RL = new double[imagesize], psfF = new double[imagesize], 
						AReye= new double[imagesize];
			for (y = 0; y < height; y++)
			{
				for (x = 0; x < width; x++)
				{
					Color c = img.GetPixel(x, y);
					// Grey value is the mean of R, G and B, e.g. (30,60,90) gives 60.
					imData[x + y * width] = (c.R + c.G + c.B) / 3.0;
					// PSF pixels beyond the image size are never read, so a PSF larger than the
					// image is cropped.
					if (x < psf.Width && y < psf.Height)
					{
						Color p = psf.GetPixel(x, y);
						psfF[x + y * width] = (p.R + p.G + p.B) / 3.0;
					}
				}
			}
			normpsf(ref psfF, width, height);
			
			// The first estimate is the observed image itself.
			for (x = 0; x < imagesize;x++)
			{
				AReye[x] = imData[x];
			}
			double[] convF = new double[imagesize], p1= new double[imagesize];
			
			convolve(ref imData, ref psfF, ref convF, width, height, 1);
			regroup(ref convF, ref p1, width, height);
			for (int iter = 0;iter < maxiter;iter ++)
			{
				for (y = 0;y < height;y ++)
				{
					for (x = 0;x < width;x ++)
					{
						int pos = x + y * width;
						// A zero in p1 gives infinity or NaN here.
						RL[pos]  = imData[pos]/p1[pos];
						double num = RL[pos];
						double den = p1[pos];
					}
				}
				sum = 0;
				for (y= 0 ; y < height; y++)
				{
					for (x=0; x < width; x++)
					{
						sum += RL[x+width*y];
					}
				} 
				convolve(ref imData, ref psfF, ref convF, width, height, -1);
				regroup(ref convF, ref conv, width, height);
				sum = 0;
				for (y=0 ; y< height; y++)
				{
					for(x=0 ; x<width; x++)
					{
						int pos = x + y * width;
						sum += conv[pos];
					}
				}
				for (y = 0;y < height;y ++)
				{
					for (x = 0;x < width;x ++)
					{
						int pos = x + y * width;
						// Multiplicative update of the estimate.
						AReye[pos] *= conv[pos];
					}
				}
				sum = 0;
				for (y=0 ;y < height ; y++)
				{
					for (x=0 ; x < width; x++)
					{
						int pos = x + y * width;
						sum += AReye[pos];
					}
				}
				convolve(ref AReye, ref psfF, ref convF, width, height, 1);
				regroup(ref convF, ref p1, width, height);

			}
			for (y = 0; y < height; y ++)
			{
				for (x = 0; x < width; x++)
				{
					int pos = x + y * width;
					Math.Min(255, Math.Max(0, AReye[pos]));
					
				}
			}
		}
		// -------------Convolutions--------------
		// Normalises a PSF so that the sum of the 
		// point spread function is 1 - otherwise
		// the Lucy-Richardson algorithm produces
		// noisy results when multiple iterations
		// is applied
		private void normpsf(ref double [] psf, int w, int h)
		{
			// Divides each value by the total, e.g. 1, 1, 2 (sum 4) become 0.25, 0.25, 0.5. An
			// all-zero PSF gives NaN.
			int x, y;
			double sum = 0;

			for (y=0;y<h;y++)
			{
				for (x=0;x<w;x++)
				{
					sum += psf [x + w * y];
				}
			}

			double newSum  = 0;
			for (y=0 ; y < h; y++)
			{
				for (x=0 ; x<w; x++)
				{
					psf[x+w*y] = (psf[x + w * y]/sum);
					newSum += psf[x + w *y];
				}
			}
		}

		private void convolve(ref double[] im, ref double[] psf, ref double[] conv, int w, int h, int conj)
		{
			for (int y =0 ; y < h ; y++)
			{
				for (int x =0;x < w; x++)
				{
					
				}
			}
		}

		/// <summary>
		/// Copies w·h values, so both arrays need at least that length.
		/// </summary>
		private void regroup(ref double[] inF, ref double[] outF, int  w, int h)
		{
			for (int y = 0 ; y < h ; y ++)
			{
				for (int x = 0 ; x < w; x++)
				{
					outF[x + y * w] = inF[x + y * w];
				}
			}
		}
	}
}
