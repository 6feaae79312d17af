/*
 * Scales each colour plane of an image by its own factor and caps the result at 1. Apply copies
 * the requested region, then walks the copy and a new output image one sample at a time in plane
 * order, so the plane index c picks the factor.
 */
namespace CCDCatImgLib.Filters
{
using System;

	public class ColorBalance : IFilter
	{
		float[] colorfactor;
		public float RedFactor { set { colorfactor[RGB.R] = value; } }
		public float GreenFactor { set { colorfactor[RGB.G] = value; } }
		public float BlueFactor { set { colorfactor[RGB.B] = value; } }

		public ColorBalance()
		{
			colorfactor = new float[3];
			colorfactor[0] = 1;
			colorfactor[1] = 1;
			colorfactor[2] = 1;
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
			int planes = tmp.ColorPlanes;

			unsafe
			{
			fixed (float* rmat=&tmp.Data[0]) fixed (float* bmat=&img.Data[0])
			{
				float* pRmat = rmat;
				float* pBmat = bmat;
				for (int y = 0; y < tmpheight; y++)
				{
					for (int x = 0; x < tmpwidth; x++){
						for (int c = 0; c < tmp.ColorPlanes; c++)
						{
							float temp = *pRmat++;
							// Example: factor 1.5 turns 0.5 into 0.75, while 0.8 becomes 1.2 and
							// is capped to 1; no lower bound is applied.
							temp = colorfactor[c]*temp;
							*pBmat++ = Math.Min(1.0f,temp);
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
