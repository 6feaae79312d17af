/*
 * Grey-level erosion or dilation: each sample is blended with the smallest or largest value in its
 * neighbourhood of the same plane. Apply scans a square window of radius KernelSize around every
 * sample, optionally limited to a circle of that radius, and mixes the extreme found with the
 * original by Factor. Reads come from a copy of the requested region, and results go to a new
 * image of the same size.
 */
namespace CCDCatImgLib.Filters
{
	public class MinMax : IFilter
	{
		public enum type
		{
			Minimum,
			Maximum
		}
		type filtertype;
		public type FilterType { set { filtertype = value; } }
		bool circularwindow;
		public bool CircularWindow { set { circularwindow = value; } }
		int size;
		public int KernelSize { set { size = value; } }
		float factor;
		/// <summary>
		/// Takes a percentage (50 gives 0.5); the constructor taking Factor stores it unchanged as
		/// a fraction.
		/// </summary>
		public float Factor { set { factor = value / 100f; } }

		public MinMax()
		{
			factor = 1.0f;
			size = 3;
			filtertype = type.Minimum;
			circularwindow = true;
		}
		public MinMax(float Factor, int Size, type Filtertype)
		{
			factor = Factor;
			size = Size;
			filtertype = Filtertype;
			// Every constructor turns the circular window on; only the property can turn it off.
			circularwindow = true;
		}

		public RGBImage Apply(RGBImage srcImg, System.Drawing.Rectangle rect)
		{
			RGBImage tmp;
			if(rect.Width == srcImg.Width && rect.Height == srcImg.Height) tmp = (RGBImage)srcImg.Clone();
			else tmp = (RGBImage)srcImg.Clone(rect);

			int tmpwidth = tmp.Width;
			int tmpheight = tmp.Height;
			RGBImage img = new CCDCatImgLib.RGBImage(tmpwidth,tmpheight,tmp.ColorPlanes);
			img.Depth = tmp.Depth;

			int i,j;
			int hk = size;
			int index,index2;

			int tmpstride = tmp.Stride;
			float invfactor = 1.0f-factor;
			float r = hk * hk;
			float value, newvalue;

			unsafe
			{
			fixed (float* rmat=&tmp.Data[0]) fixed (float* bmat=&img.Data[0])
			{
				float* pRmat = rmat;
				float* pBmat = bmat;
				for (int y = 0; y < tmpheight; y++)
				{
					for (int x = 0; x < tmpwidth; x++){

						// for each pixel color plane
						for (int c=0;c<tmp.ColorPlanes;c++){
							// The start values assume samples in [0,1]: a minimum never comes out
							// above 1 and a maximum never below 0.
							if (filtertype == type.Minimum) value = 1; else value = 0;
							index = (y - hk) * tmpstride;
							for (i = y - hk; i <= y + hk; i++)
							{
								if (i >= 0)
								{
									if (i >= tmpheight) break;
									float ny = 0;
									if (circularwindow) ny = (float)(i-y) * (i-y);
									index2 = index + (x - hk)*tmp.ColorPlanes;
									for (j = x - hk; j <= x + hk; j++)
									{
										if (j >= 0)
										{
											float nx; nx = ny;
											if (circularwindow) nx += (float)(j-x)*(j-x);
											if (j < tmpwidth && nx <= r)
											{
											newvalue = rmat[index2+c];
											if (filtertype == type.Minimum)
											{
												if (value > newvalue) value = newvalue;
											}
											if (filtertype == type.Maximum)
											{
												if (value < newvalue) value = newvalue;
											}
											}
										}
										index2 += tmp.ColorPlanes;
									}
								}
								index += tmpstride;
							}

							float tempvalue = *pRmat++;
							// Example: factor 0.5, sample 0.6 and neighbourhood minimum 0.2 give
							// 0.4.
							tempvalue = (invfactor*tempvalue) + (factor*value);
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
