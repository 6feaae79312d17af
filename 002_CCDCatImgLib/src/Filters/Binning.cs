/*
 * Reduces an image by block summing: each output sample is the total of one size-by-size block of
 * source samples in the same colour plane, divided by divisor. Apply first copies the requested
 * region, or the whole image when the rectangle matches its size. It then builds an image whose
 * width and height are the copy's divided by size, so leftover rows and columns are dropped.
 */
namespace CCDCatImgLib.Filters
{
using System;

	public class Binning : IFilter
	{
		/// <summary>
		/// Divides each block total; with size 2, a divisor of 4 gives the block mean, while the
		/// default of 1 keeps the raw sum.
		/// </summary>
		float divisor;
		public float Divisor { set { divisor = value; } }
		int size;
		public int Size { set { size = value; } }

		public Binning()
		{
			size = 2;
			divisor = 1;
		}
		public Binning(int pixsize, float div)
		{
			size = pixsize;
			divisor = div;
		}

		public RGBImage Apply(RGBImage srcImg, System.Drawing.Rectangle rect)
		{
			RGBImage tmp;
			if (rect.Width == srcImg.Width && rect.Height == srcImg.Height) tmp = (RGBImage)srcImg.Clone();
			else tmp = (RGBImage)srcImg.Clone(rect);
			int newwidth = tmp.Width / size;
			int newheight = tmp.Height / size;
			RGBImage img = new CCDCatImgLib.RGBImage(newwidth, newheight, tmp.ColorPlanes);
			img.Depth = tmp.Depth;
			int k, l, m, n;

			// get source image size
			int tmpstride = tmp.Stride;
			int byplanes = tmp.ColorPlanes;
			try
			{
				int col = 0;
				int index = 0;
				for (int row = 0; row < newheight; row++)
				{
					for (col = 0; col < newwidth; col++)
					{
						// for each pixel color plane
						for (int c = 0; c < byplanes; c++)
						{
							float sum;
							// as we process big pixels, we have to jump by quad pixel sectors
							sum = 0;
							int counter = 0;
							// Offset of the block's top source row: output row 3 with size 2
							// starts at source row 6. Samples are interleaved by plane, so a
							// sample sits at row*Stride + column*planes + plane.
							m = (row * size * tmpstride);
							for (k = row; k < row + size; k++)
							{
								if (k >= tmp.Height) break;
								n = m + (col * size * byplanes);
								for (l = col; l < col + size; l++)
								{
									if (l < tmp.Width)
									{
										sum += tmp.Data[n + c];
										counter++;
									}
									n += byplanes;
								};
								m += tmpstride;
							};
							sum /= divisor;
							img.Data[index] = sum;
							index++;
						}
					};
				}
			}
			catch (System.InvalidCastException e)
			{
				throw (e);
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
