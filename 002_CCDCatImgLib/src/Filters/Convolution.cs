using System;
using System.Drawing;
using System.Drawing.Imaging;


namespace CCDCatImgLib.Filters
{
	/// <summary>
	/// Correlation filter.
	/// </summary>
	/// 
	/// <remarks>The filter performs image processing using correlation filtering
	/// theory, correlating kernel with pixels of source image.</remarks>
	public class Correlation : IFilter
	{
		/// <summary>
		/// These fields are protected so Convolution can store a flipped kernel.
		/// </summary>
		protected bool		circularwindow;
        protected float[,]	kernel;
		protected int		size;

		/// <summary>
		/// Indicates process using circular window or not.
		/// </summary>
		public bool CircularWindow
		{
			set { circularwindow = value; }
		}

		/// <summary>
		/// Initializes a new instance of the <see cref="Correlation"/> class.
		/// </summary>
		public Correlation( )
		{
			// This constructor leaves kernel null and size 0, so a kernel must be set before
			// Apply.
			circularwindow = false;
		}

		/// <summary>
		/// Initializes a new instance of the <see cref="Correlation"/> class.
		/// </summary>
		/// 
		/// <param name="kernel">Filter's correlation kernel.</param>
		/// <exception cref="ArgumentException"><b>Invalid kernel size</b> - kernel size must be odd and in the [3, 25] range.</exception>
		public Correlation(float[,] kernel)
		{
			int	size = kernel.GetLength(0);
			
			// The kernel must be square, odd and between 3 and 25, so it has a centre cell and k =
			// size / 2 cells on each side.
			if ( ( size != kernel.GetLength( 1 ) ) || ( size < 3 ) || ( size > 25 ) || ( size % 2 == 0 ) )
				throw new ArgumentException( );

			// The kernel is kept by reference, so later edits to the caller's array change the
			// filter.
			this.kernel = kernel;
			this.size	= size;
		}

		/// <summary>
		/// Apply filter to an image.
		/// </summary>
		/// 
		/// <param name="srcImg">Source image.</param>
		/// <param name="rect">Aplied area.</param>
		/// 
		/// <returns>Resulting image.</returns>
		/// 
		public RGBImage Apply( RGBImage srcImg, Rectangle rect )
		{
			RGBImage	tempImg;

			// get dimension
			if ( ( rect.Width == srcImg.Width ) && ( rect.Height == srcImg.Height ) )
			{
                tempImg = (RGBImage)srcImg.Clone();
			}
			else
			{
                tempImg = (RGBImage)srcImg.Clone(rect);
			}

			int	width	= tempImg.Width;
			int	height	= tempImg.Height;

            RGBImage dstImg = new RGBImage(width, height, tempImg.ColorPlanes);
            dstImg.Depth = tempImg.Depth;

			{
                // Rows are stepped by Stride, while pos and the column step advance ColorPlanes
                // values per pixel.
                int stride = tempImg.Stride;
                int colorPlanes = tempImg.ColorPlanes;

				float	p1, p2, alpha;
				
				// Half-width of the kernel. For example, size 5 gives k = 2 and radius2 = 4.
				int	k = size >> 1;
				float	radius2 = k * k;

				int		src, pSrc;
				int		pos = 0;

				for ( int y = 0; y < height; y++ )
				{
					for ( int x = 0; x < width; x++ )
					{
						for ( int n = 0; n < colorPlanes; n++, pos++ )
						{
							p1 = p2 = 0;

							pSrc = ( y - k ) * stride;

							// Rows above the image are skipped and rows below end the loop, so
							// edge pixels use only the kernel cells that overlap the image.
							for ( int i = y - k, j1 = 0; i <= y + k; i++, j1++, pSrc += stride )
							{
								if ( i < 0 )
									continue;
								if ( i >= height )
									break;

								float	vY = 0;

								if ( circularwindow )
								{
									// With a circular window, cells farther than k from the centre
									// are left out. For k = 2, the corner cell has squared
									// distance 8 > 4 and is dropped.
									vY = (float) ( i - y ) * (float) ( i - y );
								}

								src = pSrc + ( ( x - k ) * colorPlanes );

								for ( int j = x - k, j2 = 0; j <= x + k; j++, j2++, src += colorPlanes )
								{
									if ( j < 0 )
										continue;

									// compute distance to center
									float vX = 0;

									if ( circularwindow )
									{
										vX = ( vY ) + (float) ( j - x ) * (float) ( j - x );
									}

									// verify that it's inside circle
									if ( ( j >= width ) || ( vX > radius2 ) )
										continue;

									// kernel value is constant in circle
									alpha = kernel[j1, j2];

									// p1 sums the weights actually used, so p2 is normalised by
									// them; near edges this rescales the partial kernel.
									p1 += alpha;
									p2 += alpha * tempImg.Data[src + n];
								}
							}

							// When the weights sum to zero, the raw weighted sum is kept and no
							// division takes place.
							if ( p1 != 0 )
							{
								p2 /= p1;
							}

							// put pixel
							dstImg.Data[pos] = p2;
						}
					}
				}
			}

			return dstImg;
		}
		
		/// <summary>
		/// Apply filter to an image.
		/// </summary>
		/// 
		/// <param name="srcImg">Source image.</param>
		/// 
		/// <returns>Resulting image.</returns>
		/// 
		public RGBImage Apply( RGBImage srcImg )
		{
			return Apply( srcImg, new Rectangle( 0, 0, srcImg.Width, srcImg.Height ) );
		}
	}

	/// <summary>
	/// Convolution filter.
	/// </summary>
	/// 
	/// <remarks>The Convolution extension of <see cref="Correlation"/> filter provides
	/// convolution filtering, which is based on the same correlation theory. The only difference is
	/// that it flips kernel first (<see cref="SetKernel"/>).</remarks>
	public class Convolution : Correlation
	{
		/// <summary>
		/// Set filter's convolution kernel.
		/// </summary>
		/// 
		/// <param name="kernel">Filter's convolution kernel.</param>
		/// <exception cref="ArgumentException"><b>Invalid kernel size</b> - kernel size must be odd and in the [3, 25] range.</exception>
		public void SetKernel( float[,] kernel)
		{
			int	size = kernel.GetLength(0);
			
			if ( ( size != kernel.GetLength( 1 ) ) || ( size < 3 ) || ( size > 25 ) || ( size % 2 == 0 ) )
				throw new ArgumentException( );

			// A fresh array is used so the flip leaves the caller's kernel untouched.
			this.kernel = new float[size, size];
			this.size = size;
			
			// flip kernel 180'
			for ( int i = 0; i < size; i++ )
			{
				for ( int j = 0; j < size; j++ )
				{
					// Rotates the kernel 180°: cell (0,0) takes the value from (size-1, size-1).
					this.kernel[i, j] = kernel[size - i - 1, size - j - 1];
				}
			}
		}
	}
}
