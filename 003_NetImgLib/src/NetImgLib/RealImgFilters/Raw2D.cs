/*
 * Stores an image as a flat float array of xsize*ysize rows by three channels, with pixel (x, y)
 * at row x + xsize*y and values on the 0..255 byte scale. It also runs an edge-preserving
 * trilateral smoothing. TrilateralFilter chains forward-difference gradients, min/max
 * gradient-magnitude pyramids in two Raw3D stacks, bilateral smoothing of the gradients, a
 * per-pixel window level and a final bilateral filter of deviations from a gradient-tilted plane.
 * Each stage writes its own buffer sized by sizer, and wipecopy moves the result into this.
 */
using System;
using System.Drawing;
using System.Drawing.Imaging;

namespace NetImgLib.RealImgFilters
{
	public class Raw2D
	{
		/// <summary>
		/// Euler's number; every Gaussian weight below is this raised to a negative power.
		/// </summary>
		const float M_EXP = 2.71828174591064453125f;

		public float dummy;
		public int xsize;
		public int ysize;
		// true if image has only 1 channel
		public bool greyImage;
		private float[,] y;

		public Raw2D()
		{
		}

		public int getXsize()
		{
			return xsize;
		}

		public int getYsize()
		{
			return ysize;
		}

		public void put(int ix, int iy, int canal, float val)
		{
			// x must stay below xsize; a larger x does not throw but addresses a pixel in a
			// following row.
			y[ix + xsize*iy, canal] = val;
		}

		public float get(int ix, int iy, int canal)
		{
			return y[ix + xsize*iy, canal];
		}

		public float getXY(int ixy, int canal)
		{
			return y[ixy, canal];
		}

		public void putXY(int ixy, float val, int canal)
		{
			y[ixy, canal] = val;
		}

		public void sizer(int ixsize, int iysize)
		{
			// Allocates a new zeroed array with all three channels, even for grey images,
			// discarding earlier contents.
			y = new float[ixsize*iysize, 3];
			xsize = ixsize;
			ysize = iysize;
		}

		public void sizer(ref Raw2D src)
		{
			int ixsize = src.getXsize();
			int iysize = src.getYsize();

			this.sizer(ixsize, iysize);
		}

		/// <summary>
		/// Returns false when this buffer had to be reallocated to the source size and true
		/// otherwise; all three channels are copied either way, greyImage is not.
		/// </summary>
		public bool wipecopy(ref Raw2D src)
		{
			bool wipedone = true;
			if (this.getYsize() != src.getYsize() || this.getXsize() != src.getXsize())
			{
				this.sizer(ref src);
				wipedone = false;
			}
			int n = this.getXsize() * this.getYsize();
			for(int i=0;i<n;i++)
			{
				for(int j=0;j<3;j++)
				{
					this.putXY(i, src.getXY(i, j), j);
				}
			}
			return wipedone;
	
		}	
	
		/// <summary>
		/// Returns a new Raw2D and ignores this instance. Bytes are stored unscaled (0..255), and
		/// grey input fills only channel 0.
		/// </summary>
		public unsafe Raw2D FromBitmap(Bitmap srcImg)
		{
			int width = srcImg.Width;
			int height = srcImg.Height;
			bool greyScaleImg = (srcImg.PixelFormat == PixelFormat.Format8bppIndexed);
			Raw2D ret = new Raw2D();
			ret.xsize = width; ret.ysize = height; ret.greyImage = greyScaleImg;
			ret.sizer(width, height);

			// lock source bitmap data
			BitmapData dataSrc = srcImg.LockBits( new Rectangle( 0, 0, width, height ), ImageLockMode.ReadOnly, greyScaleImg ? PixelFormat.Format8bppIndexed : PixelFormat.Format24bppRgb );

			int srcOffset = dataSrc.Stride - (greyScaleImg ? width : width * 3 );

			byte* src = (byte*) dataSrc.Scan0.ToPointer( );

			// do the job
			if (greyScaleImg)
			{
				// grayscale images
				for (int y = 0; y < height; y++)
				{
					for (int x = 0; x < width; x++)
					{
						ret.put(x, y, 0, *src);
						++src ;
					}
					src	+= srcOffset;
				}
			}
			else
			{
				// 24 BPP images
				for (int y = 0; y < height; y++)
				{
					for (int x = 0; x < width; x++, src+=3)
					{
						ret.put(x, y, 0, *(src+2));
						ret.put(x, y, 1, *(src+1));
						ret.put(x, y, 2, *src);
					}
					src	+= srcOffset;
				}
			}

			// unlock image
			srcImg.UnlockBits( dataSrc );

			return ret;
		}

		// create a bitmap from a real rgb image
		public unsafe Bitmap ToBitmap( )
		{

			// create new image
			Bitmap dstImg = greyImage ?
				AForge.Imaging.Image.CreateGrayscaleImage(this.xsize, this.ysize) :
				new Bitmap(this.xsize, this.ysize, PixelFormat.Format24bppRgb );

			// lock destination bitmap data
			BitmapData dstData = dstImg.LockBits( new Rectangle( 0, 0, this.xsize, this.ysize ), ImageLockMode.ReadWrite,
				greyImage ?
				PixelFormat.Format8bppIndexed :
				PixelFormat.Format24bppRgb );

			int dstOffset		= dstData.Stride - (greyImage ? this.xsize : this.xsize * 3 );

			byte* dst = (byte*)dstData.Scan0.ToPointer();

			// do the job
			if (greyImage)
			{
				// grayscale images
				for (int y = 0; y < this.ysize; y++)
				{
					// Clamp to 0..255 and truncate, so 255.7 becomes 255 and 12.9 becomes 12.
					for (int x = 0; x < this.xsize; x++)
					{
						*dst = (byte) System.Math.Max(0.0f, System.Math.Min( 255.0f, this.get(x, y, 0)));
						++dst;
					}
					dst	+= dstOffset;
				}
			}
			else
			{
				// 24 BPP images
				for (int y = 0; y < this.ysize; y++)
				{
					for (int x = 0; x < this.xsize; x++)
					{
						*dst = (byte) System.Math.Max(0.0f, System.Math.Min( 255.0f, this.get(x, y, 2)));
						++dst;
						*dst = (byte) System.Math.Max(0.0f, System.Math.Min( 255.0f, this.get(x, y, 1)));
						++dst;
						*dst = (byte) System.Math.Max(0.0f, System.Math.Min( 255.0f, this.get(x, y, 0)));
						++dst;
					}
					dst	+= dstOffset;
				}
			}

			// unlock image
			dstImg.UnlockBits( dstData );

			return dstImg;

		}
	
		// Perform a trilateral filter on the image
		// This filter is defined with three parameters.
		// sigmaC which defines the size of the spatial filter,
		// sigmaS defines the size of the gradient filter and 
		// sigmaR which defines how smooth an area has to be to be filtered.
		public void TrilateralFilter(ref Raw2D pSrcImg, float sigmaC)
		{
			

			// Make pX, pY, Dst, pSmoothX, pSmoothY, pSmoothedFilter.
			Raw2D pX = new Raw2D();
			Raw2D pY = new Raw2D();
			Raw3D pMinStack = new Raw3D();
			Raw3D pMaxStack = new Raw3D();
			Raw2D pSmoothX = new Raw2D();
			Raw2D pSmoothY = new Raw2D();
			Raw2D Theta = new Raw2D();
			Raw2D pSmoothedFilter = new Raw2D();


			int sizex, sizey;
			float FTheta;

			// The detail pass reuses sigmaC as its spatial sigma, and the gradient window is
			// sigmaC truncated; e.g. 5.7 gives filterSize 5.
			float sigmaS = sigmaC;
			int levelMax;
			float beta = 0.15f;
			int filterSize = (int) sigmaC;
			// levelMax is one more than the smaller floor(log2) of the sides: 640x480 gives 9 and
			// 8, so 9.
			sizex = (int) (System.Math.Log10(pSrcImg.getXsize()) / System.Math.Log10(2));
			sizey = (int) (System.Math.Log10(pSrcImg.getYsize()) / System.Math.Log10(2));
			if (sizex < sizey) levelMax = sizex + 1;
			else levelMax = sizey + 1;

			pMinStack.sizer(pSrcImg.getXsize(), pSrcImg.getYsize(), levelMax);
			pMaxStack.sizer(pSrcImg.getXsize(), pSrcImg.getYsize(), levelMax);
			pSmoothX.sizer(ref pSrcImg);
			pSmoothY.sizer(ref pSrcImg);
			Theta.sizer(ref pSrcImg);
			pSmoothedFilter.sizer(ref pSrcImg);

			pX.sizer(ref pSrcImg);
			pY.sizer(ref pSrcImg);

			// Order matters: the stacks and R need the gradients, and the last two passes need the
			// smoothed gradients and Theta.
			pSrcImg.ComputeGradients(ref pX, ref pY);

			float R = pSrcImg.buildMinMaxImageStack(ref pX, ref pY, ref pMinStack, ref pMaxStack, levelMax, beta);

			// R is a beta fraction of the level-0 gradient magnitude range; it is the range sigma
			// of both bilateral passes and the threshold for choosing window levels.
			float sigmaR = FTheta = R;

			pSrcImg.BilateralGradientFilter(ref pX, ref pY, ref pSmoothX, ref pSmoothY, sigmaC,
				R, filterSize);

			Theta.findAdaptiveRegion(ref pMinStack, ref pMaxStack, FTheta, levelMax);
			
			pSmoothedFilter.DetailBilateralFilter(ref pSrcImg, ref pSmoothX, ref pSmoothY, ref Theta, 
				sigmaS, sigmaR);

			// pSrcImg is only read before this point, so this may be the source object itself.
			this.wipecopy(ref pSmoothedFilter);
		}	

		private void ComputeGradients(ref Raw2D pX, ref Raw2D pY)
		{
			int i, j;

			// pX is the right neighbour minus the pixel and pY the lower neighbour minus the
			// pixel. The loops stop before the last column and row, which keep sizer's zeros; the
			// clamps give 0 in column countX-1 and row countY-1. Example: width 4 gives countX 3,
			// and at i=2 i1 is clamped to 2.
			int countX = this.getXsize()-1;
			int countY = this.getYsize()-1;

			for(j=0;j<countY;j++)
			{
				int j1 = j + 1;
				if (j1 > countY-1) j1 = countY-1;
				for(i=0;i<countX;i++)
				{
					for(int n =0;n<3;n++)
					{

						int i1 = i + 1;
						if (i1 > countX-1) i1 = countX-1;
						float a = this.get(i, j, n);
						float b = this.get(i1, j, n);
						float c = this.get(i, j1, n);
						float pdx = b - a;
						float pdy = c - a;
						pX.put(i, j, n, pdx);
						pY.put(i, j, n, pdy) ;
					}
				}
			}
		}

		private float buildMinMaxImageStack(ref Raw2D pX, ref Raw2D pY, ref Raw3D pMinStack, ref Raw3D pMaxStack, 
			int levelMax, float beta)
		{
			
			int width, height, n, j, i;

			
			float min, max, color;
			float min1, max1;
			// Only level 0 updates these, so they span the raw gradient magnitudes.
			float MinValue = 1e6f;
			float MaxValue = -1e6f;

			width = this.getXsize();
			height = this.getYsize();

			// Level 0 is sqrt(dx²+dy²) per channel; level n takes the min and max of level n-1
			// over the clipped 3x3 neighbourhood, so it covers a (2n+1)x(2n+1) window. Each level
			// reads the one below, so they are built in order.
			for(n=0; n < levelMax;n++)
			{
				for(j=0; j< height; j++)
				{
					for(i=0; i< width; i++)
					{
						for(int z=0; z<3; z++)
						{
							if (n== 0)
							{
								color = (float)System.Math.Sqrt(pX.get(i, j, z)*pX.get(i, j, z) + pY.get(i, j, z)*pY.get(i, j, z));
								if (MaxValue < color) 
									MaxValue = color;
								if (MinValue > color) 
									MinValue = color;
								min = max = color;
								pMinStack.put(i, j, z, 0, min);
								pMaxStack.put(i, j, z, 0, max);
							}

							if (n > 0)
							{
								min = pMinStack.get(i, j, z, n-1);
								max = pMaxStack.get(i, j, z, n-1);

								for(int step_x=-1; step_x <= 1; step_x++)
								{
									for(int step_y=-1; step_y <= 1; step_y++)
									{
										if ((i + step_x >=0) && (i + step_x < width) && (j + step_y >=0) && (j + step_y < height))
										{
											min1 = pMinStack.get(i + step_x, j + step_y, z, n-1);
											max1 = pMaxStack.get(i + step_x, j + step_y, z, n-1);
											if (min > min1)
											{
												min = min1;
											}
											if (max < max1)
											{
												max = max1;
											}
										}
									}
								}
								pMinStack.put(i, j, z, n, min);
								pMaxStack.put(i, j, z, n, max);
							}
						}
					}
				}
			}

			// E.g. magnitudes spanning 0..100 with beta 0.15 give 15.
			return beta * (MaxValue - MinValue);
		}

		// Single pass bilateral filter
		// In this version we are doing a bluring using a Gaussian Filtering by using 
		// an edge-stop function.
		// The grastient is estimated ideeally by filtering directional derivative (pX and pY) and then
		// computing the gradients using the filtered derivative.
		private void BilateralGradientFilter(ref Raw2D pX, ref Raw2D pY, ref Raw2D pSmoothX, ref Raw2D pSmoothY,
			float sigmaC, float sigmaR, int filterSize)
		{
			int w,h;
			int width = this.getXsize();
			int height = this.getYsize();

			// Half width of the window: filterSize 5 gives 2, offsets -2..2.
			int filter_s2 = (filterSize-1) / 2;
			int i, j;
			float d;
			float NormalizeFactor;
			float Gauss;
			float Edge;

			for(w=0;w<width;w++)
			{
				for(h=0;h<height;h++)
				{
					for(int n=0; n<3; n++)
					{
						NormalizeFactor = 0.0f;
						float px = 0.0f;
						float py = 0.0f;
						for(i=-filter_s2; i<=filter_s2; i++)
						{
							for(j=-filter_s2;j<=filter_s2;j++)
							{
								d = i*i+j*j;
								Gauss = (float) System.Math.Pow(M_EXP, -d/(2.0f*sigmaC*sigmaC));

								if (((w + i) >=0) && ((w + i) < width) && ((h + j) >=0) && ((h + j) < height))
								{
									float p1 = (float) ((System.Math.Pow(pX.get(w+i, h+j, n), 2) + System.Math.Pow(pY.get(w+i, h+j, n), 2)));
									float p2 = (float) ((System.Math.Pow(pX.get(w, h, n), 2) + System.Math.Pow(pY.get(w, h, n), 2)));

									// Neighbours whose gradient magnitude differs from the
									// centre's get less weight; the centre itself has spatial and
									// edge weight 1.
									float pMagDiff = (float) (System.Math.Sqrt(p1) - System.Math.Sqrt(p2));

									Edge = (float) System.Math.Pow(M_EXP, -(pMagDiff*pMagDiff)/(2.0f*sigmaR*sigmaR));
									
									float pXprime = pX.get(w+i, h+j, n) * Gauss * Edge;
									px += pXprime;

									float pYprime = pY.get(w+i, h+j, n) * Gauss  * Edge;
									py += pYprime;

									NormalizeFactor = NormalizeFactor + Gauss * Edge;
								}
							}
						}
						// Offsets outside the image are skipped; the centre term keeps the
						// normalizer at least 1 whenever the window holds it.
						px /= NormalizeFactor;
						py /= NormalizeFactor;

						pSmoothX.put(w, h, n, px);
						pSmoothY.put(w, h, n, py);
					}
				}
			}
		}

		private void findAdaptiveRegion(ref Raw3D pMinStack, ref Raw3D pMaxStack, float R, int levelMax)
		{
			int w,h, n, z;
			int width = this.getXsize();
			int height = this.getYsize();

			for(h=0;h<height;h++)
			{
				for(w=0;w<width;w++)
				{
					for(z=0;z<3;z++)
					{
						// Stops at the first level whose window leaves the band of the level-0
						// value plus or minus R and stores the level below it. Level 0 cannot
						// trigger for R ≥ 0 because its min equals its max; with no trigger, n
						// ends at levelMax and levelMax-1 is stored.
						for(n=0;n<levelMax;n++)
						{
							if(pMaxStack.get(w, h, z, n) > pMaxStack.get(w, h, z, 0) + R || 
								pMinStack.get(w, h, z, n) < pMaxStack.get(w, h, z, 0) - R)
							{
								break;
							}
						}
						this.put(w, h, z, n-1);
					}
				}
			}
		}

		// We want to remove details using a bilateral filter
		private void DetailBilateralFilter(ref Raw2D srcImg, ref Raw2D pSmoothX, ref Raw2D pSmoothY, ref Raw2D fTheta, float sigmaCTheta,
			float sigmaRTheta)
		{
			int w,h;
			int width = this.getXsize();
			int height = this.getYsize();

			int i, j;
			float d;
			float p;

			float Gf;
			float Ce;
			float NormalizeFactor;
			float Input;
			float SmoothedValue;
			int filter_s2;

			for(w=0;w<width;w++)
			{
				for(h=0;h<height;h++)
				{
					for(int n=0; n<3; n++)
					{
						SmoothedValue = 0.0f;
						NormalizeFactor = 0.0f;

						// Get Theta value
						filter_s2 = (int) fTheta.get(w, h, n);
						// Integer half width 2^level/2: level 0 gives 0 (centre only) and level 3
						// gives 4, a 9x9 window.
						filter_s2 = (int) System.Math.Pow(2, filter_s2)/2;

						float MySmoothX = pSmoothX.get(w, h, n);
						float MySmoothY = pSmoothY.get(w, h, n);

						Input = srcImg.get(w, h, n);
						for(i=-filter_s2; i<=filter_s2; i++)
						{
							for(j=-filter_s2; j<=filter_s2; j++)
							{
								d = i*i+j*j;
								Gf = (float) System.Math.Pow(M_EXP, -d/(2.0f*sigmaCTheta*sigmaCTheta));
							
								if (((w + i) >=0) && ((w + i) < width) && ((h + j) >=0) && ((h + j) < height))
								{
									// Deviation of the neighbour from a plane through the centre
									// value tilted by the smoothed gradient; on a smooth ramp p is
									// near 0, and the centre term has p 0 with both weights 1.
									p = (srcImg.get(w+i, h+j, n) - MySmoothX*i - MySmoothY*j-Input);
									Ce = (float) System.Math.Pow(M_EXP, -(p*p)/(2.0f*sigmaRTheta*sigmaRTheta));

									SmoothedValue += p*Gf*Ce;

									NormalizeFactor += Gf * Ce;
								}
							}
						}
						// The weighted mean deviation is added back to the centre value.
						SmoothedValue /= NormalizeFactor;
						SmoothedValue += Input;

						this.put(w, h, n, SmoothedValue);
					}
				}
			}
		}
	}
}
