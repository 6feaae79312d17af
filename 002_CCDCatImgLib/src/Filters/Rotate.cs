/*
 * Rotates an image about its centre by Angle degrees. Apply either keeps the original size,
 * clipping the corners, or sizes the output to the rotated image's bounding box. For every output
 * pixel, it rotates the pixel's offset from the output centre back into source coordinates and
 * samples there by nearest-neighbour, bilinear or bicubic interpolation. Output positions that
 * fall outside the source get FillColor, one value per plane. The rectangle overload rotates a
 * copy of that region.
 */
namespace CCDCatImgLib.Filters
{
using System;

	public class Rotate : IFilter
	{
		private float angle;
		private float[] fillColor;

		public float Angle
		{
			get { return angle; }
			// Reduced modulo 360 keeping the sign, so 370 becomes 10 and -370 becomes -10; the
			// constructors store their angle as given.
			set {angle = (value % (360f));}
		}

		public InterpolationMethod Method
		{
			get { return method; }
			set {method = value;}
		}

		public bool KeepSize
		{
			get { return keepSize; }
			set {keepSize = value;}
		}

		/// <summary>
		/// Read by plane index for every uncovered output sample; the constructors create three
		/// zeros.
		/// </summary>
		public float[] FillColor
		{
			get { return fillColor; }
			set {fillColor = value;}
		}

		private InterpolationMethod method = InterpolationMethod.Bilinear;
		private bool keepSize = false;

		public Rotate()
		{
			fillColor = new float[3];
			fillColor[0] = 0;
			fillColor[1] = 0;
			fillColor[2] = 0;
		}

		public Rotate(float angle)
		{
			this.angle = angle;

			fillColor = new float[3];
			fillColor[0] = 0;
			fillColor[1] = 0;
			fillColor[2] = 0;
		}

		public Rotate(float angle, InterpolationMethod method)
		{
			this.angle = angle;
			this.method = method;

			fillColor = new float[3];
			fillColor[0] = 0;
			fillColor[1] = 0;
			fillColor[2] = 0;
		}

		public Rotate(float angle, InterpolationMethod method, bool keepSize)
		{
			this.angle = angle;
			this.method = method;
			this.keepSize = keepSize;

			fillColor = new float[3];
			fillColor[0] = 0;
			fillColor[1] = 0;
			fillColor[2] = 0;
		}
		
		public RGBImage Apply(RGBImage srcImg)
		{
			// get source image size
			int width  = srcImg.Width;
			int height = srcImg.Height;

			if (angle == 0)
				return (RGBImage)srcImg.Clone();

			// convert angle
			double a = -angle * Math.PI / 180;

			// sin, cos
			double cosA = Math.Cos(a);
			double sinA = Math.Sin(a);

			// center
			double centerW = width / 2.0;
			double centerH = height / 2.0;
			double mw, mh;
			int neww, newh;

			// corners
			if (keepSize)
			{
				mw = centerW;
				mh = centerH;
				neww = width;
				newh = height;
			}
			else
			{
				// Rotates the quarter rectangle measured from the centre, with corners
				// (centerW,0), (centerW,centerH), (0,centerH) and (0,0); its extents equal half of
				// the rotated image's bounding box. Example: 100 by 50 at 90 degrees gives cos 0
				// and sin -1, so mw is 25, mh is 50 and the output is 50 by 100.
				double cx0 = centerW * cosA;
				double cy0 = centerW * sinA;
				double cx1 = centerW * cosA - centerH * sinA;
				double cy1 = centerW * sinA + centerH * cosA;
				double cx2 = -centerH * sinA;
				double cy2 = centerH * cosA;
				double cx3 = 0;
				double cy3 = 0;

				// calculate bounds
				mw = Math.Max( Math.Max(cx0, cx1), Math.Max(cx2, cx3)) - 
					Math.Min( Math.Min(cx0, cx1), Math.Min(cx2, cx3));
				mh = Math.Max( Math.Max(cy0, cy1), Math.Max(cy2, cy3)) - 
					Math.Min( Math.Min(cy0, cy1), Math.Min(cy2, cy3));

				// Doubles the half extents and rounds to the nearest whole pixel.
				neww = (int)(mw*2+0.5);
				newh = (int)(mh*2+0.5);
			}
			RGBImage img = new CCDCatImgLib.RGBImage(neww,newh,srcImg.ColorPlanes);
			img.Depth = srcImg.Depth;
			int colorplanes = srcImg.ColorPlanes;
			int stride		= srcImg.Stride;

			int cnt = 0;

			switch (method)
			{
				case InterpolationMethod.NearestNeighbor :
				{
					double tx, ty, ofx, ofy;
					int ix, iy, index;
					// Offset of the first output pixel centre from the output centre; ofx and ofy
					// then grow by one per pixel.
					ofy = -mh + 0.5;
					for (int y = 0; y < newh ; y++)
					{
						ofx = -mw + 0.5;
						for (int x = 0; x < neww; x++)
						{							
							tx = cosA * ofx + sinA * ofy + centerW;
							ty = -sinA * ofx + cosA * ofy + centerH;

							// Floor, so tx in (-1,0) gives ix -1 and takes the fill colour.
							ix = (int)Math.Floor(tx);
							iy = (int)Math.Floor(ty);
							// May point outside Data for an uncovered pixel, but it is only read
							// when the bounds test passes.
							index = iy * stride + ix * colorplanes;

							for(int k=0;k<colorplanes;k++)
							{
								if (ix<0 || iy<0 || ix>=width || iy>=height)
								{
									img.Data[cnt] = fillColor[k];
									cnt++;
								}
								else
								{
									img.Data[cnt] = srcImg.Data[index++];
									cnt++;
								}
							}
							ofx++;
						}
						ofy++;
					}
					break;
				}

				case InterpolationMethod.Bilinear :
				{
					double ofx, ofy;
					float tx, ty;
					float dx, dy, dx1, dy1;
					float j0, j1;
					int ix, iy, ix2, iy2;

					int xlimit	= width - 1;
					int ylimit	= height - 1;
					int rowsize	= stride;
					int pixelsize = colorplanes;

					int pixel1,pixel2,pixel3,pixel4;
					int index1 = 0;
					int index2 = 0;

					ofy = -mh + 0.5;
					for (int y = 0; y < newh; y++)
					{
						ofx = -mw + 0.5;
						for (int x = 0; x < neww; x++)
						{							
							// The extra -0.5 puts source pixel centres on whole numbers, so tx
							// 3.25 blends columns 3 and 4 with weights 0.75 and 0.25.
							tx = (float)(cosA * ofx + sinA * ofy + centerW - 0.5);
							ty = (float)(-sinA * ofx + cosA * ofy + centerH - 0.5);

							// do not process points outsize the image
							ix = (int)tx;
							// Truncation sends tx in (-1,0) to 0, so it passes the bounds test; dx
							// is then negative and clamped to 0 below, and that strip copies the
							// edge pixel.
							iy = (int)ty;

							if (ix < 0 || iy < 0 || ix >= width || iy >= height)
							{
								for(int k=0;k<colorplanes;k++)
								{
									img.Data[cnt] = fillColor[k];
									cnt++;
								}
							}
							else // process the point
							{
								// samples
								ix2 = (ix == xlimit) ? ix : ix + 1;
								// The last column and row pair with themselves, so no read goes
								// past the image.
								iy2 = (iy == ylimit) ? iy : iy + 1;

								// weights
								if ((dx = tx - ix) < 0) dx = 0;
								dx1 = 1.0f - dx;

								if ((dy = ty - iy) < 0) dy = 0;
								dy1 = 1.0f - dy;

								index1 = index2 = iy * rowsize;
								index1 += ix * pixelsize;
								index2 += ix2 * pixelsize;

								// pixel2 holds the start of the lower row; index1, index2, pixel3
								// and pixel4 are the top-left, top-right, bottom-left and
								// bottom-right samples.
								pixel2 = iy2 * rowsize;
								pixel3 = pixel2 + ix * pixelsize;
								pixel4 = pixel2 + ix2 * pixelsize;

								for(int k=0;k<colorplanes;k++){
									j0 = dx1 * srcImg.Data[index1++] + dx * srcImg.Data[index2++];
									j1 = dx1 * srcImg.Data[pixel3++] + dx * srcImg.Data[pixel4++];
									img.Data[cnt] = dy1 * j0 + dy * j1;
									cnt++;
								}
							}
							ofx++;		
						}
						ofy++;
					}
					break;
				}

				case InterpolationMethod.Bicubic :
				{
					double ofx, ofy;
					float tx, ty;
					float dx, dy, p;
					int ix, iy, index;

					int xlimit	= width - 1;
					int ylimit	= height - 1;
					int rowsize	= stride;
					int pixelsize = colorplanes;

					// cubic coefficient
					float Kx, Ky;
					// cubic coordinates
					int Cx, Cy;

					ofy = -mh + 0.5;
					for (int y = 0; y < newh; y++)
					{
						ofx = -mw + 0.5;
						for (int x = 0; x < neww; x++)
						{
							tx = (float)(cosA * ofx + sinA * ofy + centerW - 0.5);
							ty = (float)(-sinA * ofx + cosA * ofy + centerH - 0.5);

							// As in the bilinear case, truncated coordinates only decide inside or
							// outside; the neighbourhood below is rebuilt with Floor.
							ix = (int)tx;
							iy = (int)ty;

							if (ix < 0 || iy < 0 || ix >= width || iy >= height)
							{
								for(int k=0;k<colorplanes;k++){
									img.Data[cnt] = fillColor[k];
									cnt++;
								}
							}
							else // process the point
							{
								// Floor keeps the fractions in [0,1) also for coordinates in (-1,0),
								// whose neighbourhood starts at -1 and repeats the edge pixel.
								ix = (int)Math.Floor(tx);
								iy = (int)Math.Floor(ty);
								dx = tx - ix;
								dy = ty - iy;


								for(int k=0;k<colorplanes;k++){

									p = 0;
									// Y cubic
									for (int m = -1; m < 3; m++)
									{
										// get Y cubic
										Ky = Interpolation.BiCubicKernel(dy - m);

										// get Y offset
										Cy = iy + m;
										// Clamping repeats edge rows and columns, so the 4x4
										// neighbourhood never reads outside Data.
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
											index = Cy * rowsize + Cx * pixelsize + k;

											p += Kx * srcImg.Data[index];
										}
									}
									img.Data[cnt] = p;

									cnt++;
								}
							}
							ofx++;
						}
						ofy++;
					}
					break;
				}
			}
			return img;
		}

		public RGBImage Apply(RGBImage srcImg, System.Drawing.Rectangle rect)
		{
			return Apply((RGBImage)srcImg.Clone(rect));
		}
	}
}
