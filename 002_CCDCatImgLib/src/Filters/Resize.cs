/*
 * Scales an image to NewWidth by NewHeight using nearest-neighbour, bilinear or bicubic sampling.
 * Apply maps each output pixel back to a source position through the ratio of old to new size. It
 * writes the output in row, column, plane order through the running index cnt. A same-size request
 * returns a copy, and the rectangle overload copies the region and resizes that copy.
 */
namespace CCDCatImgLib.Filters
{
using System;

	public class Resize : IFilter
	{
		public int NewWidth
		{
			get { return newWidth; }
			// Clamped to 1..5000; the constructors store their sizes without this clamp.
			set {newWidth = Math.Max(1, Math.Min(5000, value));}
		}

		public int NewHeight
		{
			get { return newHeight; }
			set {newHeight = Math.Max(1, Math.Min(5000, value));}
		}

		public InterpolationMethod Method
		{
			get { return method; }
			set {method = value;}
		}

		// new image size
		private InterpolationMethod method = InterpolationMethod.Bilinear;
		private int newWidth = 0;
		private int newHeight = 0;

		public Resize()
		{
		}

		public Resize(int newWidth, int newHeight)
		{
			this.newWidth = newWidth;
			this.newHeight = newHeight;
		}

		public Resize(int newWidth, int newHeight, InterpolationMethod method)
		{
			this.newWidth = newWidth;
			this.newHeight = newHeight;
			this.method = method;
		}

		public RGBImage Apply(RGBImage srcImg)
		{
			// get source image size
			int width  = srcImg.Width;
			int height = srcImg.Height;

			if (newWidth == width && newHeight == height)
				return (RGBImage)srcImg.Clone();

			RGBImage img = new CCDCatImgLib.RGBImage(newWidth, newHeight, srcImg.ColorPlanes);
			img.Depth = srcImg.Depth;
			int stride		= srcImg.Stride;
			int colorplanes = srcImg.ColorPlanes;

			// fill values
			float xFactor = (float)width / newWidth;
			float yFactor = (float)height / newHeight;

			int cnt = 0;

			switch (method)
			{
				case InterpolationMethod.NearestNeighbor :
				{
					int ix, iy, sc;

					for (int y = 0; y < newHeight; y++)
					{
						iy = (int)(y * yFactor);
						for (int x = 0; x < newWidth ; x++)
						{
							for(int k=0;k<colorplanes;k++)
							{
								ix = (int)(x * xFactor);
								sc = iy * stride + ix * colorplanes + k;
								img.Data[cnt] = srcImg.Data[sc];
								cnt++;
							}	
						}	
					}
					break;
				}

				case InterpolationMethod.Bilinear :
				{
					float n1, n2, dx, dy, dy1;
					float j0, j1;

					int xlimit	= width - 1;
					int ylimit	= height - 1;
					int old_i, old_j;
					int ix, iy;

					int pixel1,pixel2,pixel3,pixel4;
					int index1 = 0;
					int index2 = 0;

					for (int y = 0; y < newHeight; y++)
					{
						n2 = y * yFactor;
						old_j  = (int)n2;
						// The next source row for blending; the last row pairs with itself so the
						// read stays inside the image. Example: yFactor 0.5 and y 7 give n2 3.5,
						// so rows 3 and 4 are each weighted 0.5.
						iy = (old_j == ylimit) ? old_j : old_j + 1;

						dy = n2 - old_j;
						dy1 = 1f - dy;

						index1 = old_j * stride;
						index2 = iy * stride;

						for (int x = 0; x < newWidth; x++)
						{
							n1 = x * xFactor;
							old_i  = (int)n1;
							ix = (old_i  == xlimit) ? old_i  : old_i  + 1;

							dx = n1 - old_i;
							// dx becomes the left pixel's weight: n1 3.25 gives 0.75 left and 0.25
							// right. dy1 is the upper row's weight.
							dx = 1f - dx;

							pixel1 = index1 + old_i  * colorplanes;
							pixel2 = index1 + ix  * colorplanes;
							pixel3 = index2 + old_i * colorplanes;
							pixel4 = index2 + ix * colorplanes;

							for(int k=0;k<colorplanes;k++){
								j0 = dx * srcImg.Data[pixel1++] + (1f - dx) * srcImg.Data[pixel2++];
								j1 = dx * srcImg.Data[pixel3++] + (1f - dx) * srcImg.Data[pixel4++];
								img.Data[cnt] = dy1 * j0 + dy * j1;
								cnt++;
							}
						}
					}
					break;
				}

				case InterpolationMethod.Bicubic :
				{
					float tx, ty;
					float dx, dy, p;
					int ix, iy, index;

					int xlimit	= width - 1;
					int ylimit	= height - 1;

					float Kx, Ky;
					int Cx, Cy;

					// for each row
					for (int y = 0; y < newHeight; y++)
					{
						// Y coordinates
						ty = y * yFactor - 0.5f;
						// Floor keeps both fractions in [0,1) also for ty in (-1,0), where iy is -1.
						iy = (int)Math.Floor(ty);
						// The 0.5 shift moves the sample point half a source pixel back: for a 2x
						// enlargement, output row 0 maps to -0.5, so iy is -1 and dy is 0.5.
						dy = ty - iy;

						// for each pixel
						for (int x = 0; x < newWidth; x++)
						{
							// X coordinates
							tx = x * xFactor - 0.5f;
							ix = (int)Math.Floor(tx);
							dx = tx - ix;

							for(int k=0;k<colorplanes;k++)
							{
								p = 0;
								// Y cubic
								for (int m = -1; m < 3; m++)
								{
									// get Y cubic
									Ky = Interpolation.BiCubicKernel(dy - m);

									// get Y offset
									Cy = iy + m;
									// Rows outside the image are clamped to the nearest edge row,
									// so the 4x4 neighbourhood repeats border pixels instead of
									// reading outside Data.
									if (Cy < 0)
										Cy = 0;
									if (Cy > ylimit)
										Cy = ylimit;

									// X cubic
									for (int n = -1; n < 3; n++)
									{
										// get X cubic
										Kx = Ky * Interpolation.BiCubicKernel(n - dx);

										// get X offset
										Cx = ix + n;
										if (Cx < 0)
											Cx = 0;
										if (Cx > xlimit)
											Cx = xlimit;

										// calculate pixel values
										index = Cy * stride + Cx * colorplanes + k;

										// The B-spline weights of the 16 neighbours sum to 1, so a
										// flat area keeps its value, but the result is smoothed
										// rather than passing through the source samples.
										p += Kx * srcImg.Data[index];
									}
								}
								img.Data[cnt] = p;
								cnt++;
							}
						}
					}
					break;
				}

			}

			return img;
		}

		public RGBImage Apply(RGBImage srcImg, System.Drawing.Rectangle rect)
		{
			// The target size is still NewWidth by NewHeight, not derived from the rectangle.
			return Apply((RGBImage)srcImg.Clone(rect));
		}
	}
}
