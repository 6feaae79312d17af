/*
 * Blends each sample with the median of its neighbourhood in the same plane. For every sample,
 * Apply gathers the neighbours in a window of radius KernelSize, optionally only those inside a
 * circle of that radius. It sorts them and mixes the middle value with the original by Factor.
 * Reads come from a copy of the requested region, and results go to a new image of the same size.
 */
namespace CCDCatImgLib.Filters
{
using System;

	public class Median : IFilter
	{
		bool circularwindow;
		int size;
		float factor;
		public bool CircularWindow { set { circularwindow = value; } }
		public int KernelSize { set { size = value; } }
		/// <summary>
		/// The setter takes a percentage (50 gives 0.5), while the three-argument constructor
		/// stores its Factor unchanged as a fraction.
		/// </summary>
		public float Factor { set { factor = value / 100f; } }

		public Median()
		{
			factor = 1.0f;
			size = 3;
			circularwindow = true;
		}

		public Median(float Factor, int Size, bool CircularWindow)
		{
			factor = Factor;
			size = Size;
			circularwindow = CircularWindow;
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

			int tmpstride = tmp.Stride;

			unsafe
			{
				fixed (float* rmat = &tmp.Data[0]) fixed (float* bmat = &img.Data[0])
				{
					float* pRmat = rmat;
					float* pBmat = bmat;

			int i,j;
			int hk = size;
			int index, index2;
			float invfactor = 1.0f-factor;
			float r = hk * hk;
			for (int y = 0; y < tmpheight; y++)
			{
				for (int x = 0; x < tmpwidth; x++)
				{
					// for each pixel color plane
					for (int c = 0; c < tmp.ColorPlanes; c++)
					{
						float[] neighbor = new float[(hk*2+1)*(hk*2+1)];int nm = 0;

						// Starts above the image when y < size; it grows by Stride each row, so it
						// reaches 0 exactly when i reaches 0, and rows above are skipped unread.
						index = (y - hk) * tmpstride;
						for (i = y - hk; i <= y + hk; i++)
						{
							if (i >= 0)
							{
								if (i >= tmpheight) break;
								float ny = 0;
								if (circularwindow) ny = (float)(i - y) * (i - y);
								index2 = index + (x - hk)*tmp.ColorPlanes;
								for (j = x - hk; j <= x + hk; j++)
								{
									if (j >= 0)
									{
										float nx; nx = ny;
										if (circularwindow) nx += (float)(j - x) * (j - x);
										// With the circle on, radius 3 keeps 29 of the 49 window
										// points; with it off, nx stays 0 and every point inside
										// the image passes.
										if (j < tmpwidth && nx <= r)
										{
											neighbor[nm++] = rmat[index2 + c];
										}
									}
									index2 += tmp.ColorPlanes;
								}
							}
							index += tmpstride;
						}
						Array.Sort(neighbor, 0, nm);
						// Index of the middle value: 29 samples give 14, and an even count near
						// edges takes the upper of the two middle values.
						nm >>= 1;

						float tempvalue = *pRmat++;
						// Factor 1 gives the pure median; 0 leaves the sample unchanged.
						tempvalue = (invfactor*tempvalue) + (factor*neighbor[nm]);
						
						*pBmat++ = tempvalue;
					}
				}
			}
			}
			}
			tmp.Dispose();
			return img;
		}

		public RGBImage Apply(RGBImage srcImg)
		{
			return Apply(srcImg, new System.Drawing.Rectangle(0, 0, srcImg.Width, srcImg.Height));
		}
	}
}
