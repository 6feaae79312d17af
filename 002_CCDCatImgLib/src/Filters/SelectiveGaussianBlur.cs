/*
 * Sigma-clipping smoother: samples that differ from the mean of their circular neighbourhood by
 * more than a multiple of its standard deviation are replaced, and the result is blended with the
 * input by Amount. Apply copies the requested region and blurs the copy with GaussianBlur. With
 * border protection on, it runs BorderDetect to build a map that shields edges from replacement.
 * Each sample then gets a window mean and standard deviation, a clipping test chosen by SigmaHi
 * and SigmaLow, and a replacement value.
 */
namespace CCDCatImgLib.Filters
{
using System;

	public class SelectiveGaussianBlur : IFilter
	{
		bool sigmahi;
		bool sigmalow;
		bool circularwindow;
		int size;
		/// <summary>
		/// Multiplies the neighbourhood standard deviation to give the clipping distance.
		/// </summary>
		float sigmafactor;
		bool borderprotection;
		int bordertype;
		float borderthreeshold;
		float borderamount;
		float porcent,porcentI = 1;
		public bool SigmaHi { set { sigmahi = value; } }
		public bool SigmaLow { set { sigmalow = value; } }
		public bool CircularWindow { set { circularwindow = value; } }
		public int KernelSize { set { size = value; } }
		public float SigmaFactor { set { sigmafactor = value; } }
		public bool BorderProtection { set { borderprotection = value; } }
		public float BorderThreeshold { set { borderthreeshold = value; } }
		public float BorderAmount { set { borderamount = value; } }
		public int BorderType { set { bordertype = value; } }
		/// <summary>
		/// Amount is a percentage: 25 gives porcent 0.25 and porcentI 0.75. Neither constructor
		/// sets it; porcentI starts at 1, so output equals input until Amount is assigned.
		/// </summary>
		public float Amount { set { porcent = value/100f; porcentI = 1.0f-porcent; } }
bool showmodel;
public bool ShowModel { set { showmodel = value; } }
bool lagrange;
public bool Lagrange { set { lagrange = value; } }

		public SelectiveGaussianBlur()
		{
			sigmafactor = 10.0f;
			size = 3;
			sigmahi = true;
			sigmalow = true;
			circularwindow = true;
			borderprotection = true;
			borderthreeshold = 0.5f;
			borderamount = 100;
			showmodel = false;
			lagrange = true;
		}
		public SelectiveGaussianBlur(float SigmaClipFactor, int Size, bool ClipHi, bool ClipLow)
		{
			sigmafactor = SigmaClipFactor;
			size = Size;
			sigmahi = ClipHi;
			sigmalow = ClipLow;
			circularwindow = true;
			borderprotection = true;
			borderthreeshold = 0.5f;
			showmodel = false;
			lagrange = true;
		}

		public RGBImage Apply(RGBImage srcImg, System.Drawing.Rectangle rect)
		{
			RGBImage tmp;
			if (rect.Width == srcImg.Width && rect.Height == srcImg.Height) tmp = (RGBImage)srcImg.Clone();
			else tmp = (RGBImage)srcImg.Clone(rect);

			int tmpwidth = tmp.Width;
			int tmpheight = tmp.Height;
			RGBImage img = new CCDCatImgLib.RGBImage(tmpwidth,tmpheight,tmp.ColorPlanes);
			img.Depth = tmp.Depth;

			// The blurred copy is both the replacement value when the circular window is off and
			// the input for border detection.
			GaussianBlur gaussianblur = new GaussianBlur(size*1.5f); RGBImage tmpgaussian = gaussianblur.Apply(tmp);
			RGBImage tmpborder = null; BorderDetect bordered;
			if (borderprotection)
			{
				bordered = new BorderDetect(); bordered.BrdImg = tmpgaussian; bordered.Porcent = borderamount; bordered.Amount = bordertype; bordered.Lagrange = lagrange;
				tmpborder = bordered.Apply(tmp);
				if (showmodel)
				{
					// With ShowModel set, the border map itself is returned instead of the
					// filtered image.
					return tmpborder;
				}
			}

			int tmpstride = tmp.Stride;
			int i,j;
			int hk = size;
			int index;
			float r = hk * hk;
			float sum, sum2;
			int m = 0;
			for (int y = 0; y < tmpheight; y++)
			{
				for (int x = 0; x < tmpwidth; x++)
				{
					// for each pixel color plane
					for (int c = 0; c < tmp.ColorPlanes; c++)
					{
						sum = 0;
						int counter = 0;

						// The window is always circular here: points farther than KernelSize from
						// the centre are left out whatever CircularWindow says, so radius 3
						// averages up to 29 samples.
						for (i = y - hk; i <= y + hk; i++)
						{
							if (i<0) continue; if (i >= tmpheight) break;
							float ny;
							ny = 0; ny = (float)(i - y) * (i - y);
							for (j = x - hk; j <= x + hk; j++)
							{
								if (j<0) continue;
								float nx; nx = 0; nx = ny + (float)(j - x) * (j - x);
								if (j < tmpwidth && nx <= r)
								{
									index = i * tmpstride + j * tmp.ColorPlanes;
									sum += tmp.Data[index + c];
									counter++;
								}
							}
						}
						sum /= (float)counter;


						sum2 = 0;
						for (i = y - hk; i <= y + hk; i++)
						{
							if (i<0) continue; if (i >= tmpheight) break;
							float ny;
							ny = 0; ny = (float)(i - y) * (i - y);
							for (j = x - hk; j <= x + hk; j++)
							{
								if (j<0) continue;
								float nx; nx = 0; nx = ny + (float)(j - x) * (j - x);
								if (j < tmpwidth && nx <= r)
								{
									index = i * tmpstride + j * tmp.ColorPlanes;
									float diff = tmp.Data[index + c] - sum;
									sum2 += diff * diff;
								}
							}
						}

						sum2 /= (float)counter;
						// Example: mean 0.5, standard deviation 0.05 and SigmaFactor 2 give a
						// clipping distance of 0.1.
						float sigma = (float)System.Math.Sqrt(sum2) * sigmafactor;


						float tempvalue = tmp.Data[m];
						// Samples whose border-map value has a magnitude at or above
						// BorderThreeshold keep their value before blending.
						if ((!borderprotection) || (borderprotection && System.Math.Abs(tmpborder.Data[m]) < borderthreeshold))
						{
							float s = sum;
							// The mean of the window without the centre. Example: 28 samples of 0.5
							// and a centre of 0.8 give 0.5.
							if (circularwindow) s = (sum * counter - tempvalue) / (float)(counter - 1);
							if (!circularwindow) s = tmpgaussian.Data[m];

							// Continuing the example, 0.8 is replaced when SigmaHi is set but kept
							// when only SigmaLow is set, since SigmaLow acts only on samples more
							// than sigma below the mean; with both off, nothing is replaced.
							if (!sigmahi && sigmalow)
							{
								tempvalue = (sum - tempvalue > sigma) ? s : tempvalue;
							}
							else if (sigmahi && !sigmalow)
							{
								tempvalue = (tempvalue - sum > sigma) ? s : tempvalue;
							}
							else if (sigmahi && sigmalow)
							{
								tempvalue = (System.Math.Abs(tempvalue - sum) > sigma) ? s : tempvalue;
							}
						}
						// m walks the input, the border map and the output in the same sample
						// order.
						img.Data[m] = (tempvalue * porcent) + (porcentI * tmp.Data[m]);



						m++;
					}
				}
			}
			tmp.Dispose();
			if (borderprotection) tmpborder.Dispose();
			return img;
		}

		public RGBImage Apply(RGBImage srcImg)
		{
			return Apply(srcImg, new System.Drawing.Rectangle(0, 0, srcImg.Width, srcImg.Height));
		}
	}
}
