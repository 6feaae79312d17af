/*
 * Correlates an 8-bit indexed or 24-bit RGB image with an odd square kernel of side 3 to 25, a
 * size that both the constructor and the Kernel setter check before storing it. Apply locks the
 * source and a new destination of the same size and format. For every pixel it sums weight times
 * neighbour over the part of the window inside the image, divides by the sum of the weights used
 * and clamps to 0..255. Convolution derives from this class and only flips the kernel, reusing
 * Apply unchanged.
 */
using System;
using System.Drawing;
using System.Drawing.Imaging;
using AForge.Imaging;
using AForge.Imaging.Filters;

namespace NetImgLib.Filters
{
	/// <summary>
	/// Correlation filter.
	/// </summary>
	/// 
	/// <remarks>The class implements <b>correlation filter</b>, which correlates image with the
	/// specified kernel (square matrix). Output values are clamped to the [0, 255] range.
	/// </remarks>
	/// 
	public class Correlation : IFilter
	{
		/// <summary>
		/// Stored as the array passed in; row k weighs the neighbour k - size/2 rows away and
		/// column n the one n - size/2 columns away.
		/// </summary>
		protected float[,] kernel;
		protected int size;

		public virtual float[,] Kernel
		{
			set
			{
				// A 5x5 array passes; 4x4 (even), 3x5 (not square) or 27x27 (too large) throws
				// ArgumentException and leaves the current kernel unchanged.
				int s = value.GetLength(0);

				// check kernel size
				if (
					( s != value.GetLength(1) ) ||
					( s < 3 ) || ( s > 25 ) || ( s % 2 == 0 )
					)
				{
					throw new ArgumentException();
				}
				kernel = value;
				size = s;
			}
		}

		/// <summary>
		/// Default protected empty constructor.
		/// </summary>
		protected Correlation()
		{
		}

		/// <summary>
		/// Initializes a new instance of the <see cref="Correlation"/> class.
		/// </summary>
		/// <param name="kernel">Correlation kernel</param>
		public Correlation( float[,] kernel )
		{
			int s = kernel.GetLength( 0 );

			// check kernel size
			if (
				( s != kernel.GetLength( 1 ) ) ||
				( s < 3 ) || ( s > 25 ) || ( s % 2 == 0 )
				)
			{
				throw new ArgumentException();
			}
			this.kernel = kernel;
			size = s;
		}

		unsafe public Bitmap Apply( Bitmap srcImg )
		{
			// get image dimension
			int width	= srcImg.Width;
			int height	= srcImg.Height;

			// lock source bitmap data
			PixelFormat pixfmt = ( srcImg.PixelFormat == PixelFormat.Format8bppIndexed ) ? PixelFormat.Format8bppIndexed : PixelFormat.Format24bppRgb;
			// Any format other than 8-bit indexed is locked as 24-bit RGB, so LockBits converts
			// the source for reading.
			BitmapData srcData = srcImg.LockBits( new Rectangle( 0, 0, width, height ),
				ImageLockMode.ReadOnly, pixfmt );

			// create new image
			Bitmap dstImg = ( pixfmt == PixelFormat.Format8bppIndexed ) ?
				AForge.Imaging.Image.CreateGrayscaleImage( width, height ) :
				new Bitmap( width, height, pixfmt );

			BitmapData dstData = dstImg.LockBits( new Rectangle( 0, 0, width, height ),
				ImageLockMode.ReadWrite, pixfmt );

			int srcStride	= srcData.Stride;
			// Padding after each row's pixel bytes, added to both src and dst at the end of every
			// row.
			int dstOffset	= dstData.Stride - ( ( pixfmt == PixelFormat.Format8bppIndexed ) ? width : ( width * 3 ) );

			int x, y, k, l, m, t;
			float w, div, r, g, b;
			int halfSize = size >> 1;

			// do the processing job
			byte* src = (byte*) srcData.Scan0.ToPointer( );
			byte* dst = (byte*) dstData.Scan0.ToPointer( );
			byte* p;

			if ( pixfmt == PixelFormat.Format8bppIndexed )
			{
				// grayscale image processing
				for ( y = 0; y < height; y ++ )
				{
					for ( x = 0; x < width; x ++, src ++, dst ++ )
					{
						g = div = 0;

						for ( k = 0; k < size; k++ )
						{
							l = k - halfSize;
							t = y + l;
									
							if ( t < 0 )
							{
								continue;
							}
							else if ( t >= height )
							{
								break;
							}

							for ( int n = 0; n < size; ++n )
							{ 
								m = n - halfSize;
								t = x + m;
										
								if ( ( t >= 0 ) && ( t < width ) )
								{
									w = kernel[k, n];

									div += w;
									// src points at the current pixel, so l * srcStride + m
									// reaches the neighbour l rows and m columns away.
									g += w * src[l * srcStride + m];
								}
							}
						}

						// normalize divisor
                        if (div != 0)
                            g /= div;

                        *dst = (g > 255) ? (byte)255 : ((g < 0) ? (byte)0 : (byte)g);
					}
					src += dstOffset;
					dst += dstOffset;
				}
			}
			else
			{
				// RGB image processing
				for ( y = 0; y < height; y++ )
				{
					for ( x = 0; x < width; x ++, src += 3, dst += 3 )
					{
						r = g = b = div = 0;

						for ( k = 0; k < size; k++ )
						{
							l = k - halfSize;
							t = y + l;
									
							if ( t < 0 )
							{
								continue;
							}
							else if ( t >= height )
							{
								break;
							}

							for ( int n = 0; n < size; ++n )
							{ 
								m = n - halfSize;
								t = x + m;
										
								if ( ( t >= 0 ) && ( t < width ) )
								{
									w = kernel[k, n];
									// 24-bit pixels are stored blue, green, red, so p[2] is red
									// and p[0] blue.
									p = src + ( l * srcStride + ( m * 3 ) );

									div += w;

									r += w * p[2];
									g += w * p[1];
									b += w * p[0];
								}
							}
						}

						// normalize divisor
						if ( div != 0 )
						{
							// Only weights of in-image neighbours enter div, so edges are
							// renormalized: an all-ones 3x3 kernel at a corner averages the 4
							// pixels present with div 4. If the weights used sum to zero, the raw
							// sum is clamped instead.
							r /= div;
							g /= div;
							b /= div;
						}

                        dst[2] = (r > 255) ? (byte)255 : ((r < 0) ? (byte)0 : (byte)r);
                        dst[1] = (g > 255) ? (byte)255 : ((g < 0) ? (byte)0 : (byte)g);
                        dst[0] = (b > 255) ? (byte)255 : ((b < 0) ? (byte)0 : (byte)b);
					}
					src += dstOffset;
					dst += dstOffset;
				}
			}

			// unlock both images
			dstImg.UnlockBits( dstData );
			srcImg.UnlockBits( srcData );

			return dstImg;
		}

	}
}
