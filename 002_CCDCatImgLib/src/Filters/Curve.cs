using System;
using System.Drawing;

namespace CCDCatImgLib.Filters
{
	/// <summary>
	/// Color curves filter.
	/// </summary>
	/// <remarks> The filter performs correcting of channels colors
	/// individually (red, green or blue) using curves - store correction table for each channel.
	/// Basically the filter is very similar to the level adjusting
	/// <see cref="HSLLinear"/>, but provide much more control over
	/// colors correction.</remarks>
///     
	public class Curve : IFilter
	{
		/// <summary>
		/// Indexed as [level, plane], with level 0..65535. Entries are on the same 0..65536 scale
		/// and are divided back when used.
		/// </summary>
		private float[,] values;
        /// <summary>
        /// Color brightess adjusting values. Size of array is <b>65536</b>. 
        /// </summary>
        public float[,] Values
        {
            get { return values; }
            set { values = value; }
        }
		
		/// <summary>
		/// Initializes a new instance of the <see cref="Curve"/> class.
		/// </summary>
		public Curve( )
		{
		}

        /// <summary>
        /// Apply filter to an image.
        /// </summary>
        /// 
        /// <param name="srcImg">Source image.</param>
        /// <param name="rect">Aplied area.</param>
        /// <returns>Resulting image.</returns>
        /// 
        public RGBImage Apply(RGBImage srcImg, Rectangle rect)
		{
            RGBImage tempImg;

			// get dimension
			if ( ( rect.Width == srcImg.Width ) && ( rect.Height == srcImg.Height ) )
			{
                tempImg = (RGBImage)srcImg.Clone();
			}
			else
			{
                tempImg = (RGBImage)srcImg.Clone(rect);
			}

			int	width = tempImg.Width;
			int	height = tempImg.Height;
			int	pos = 0;

			int	colorPlanes = srcImg.ColorPlanes;
            int quantumrange = 65536;

            RGBImage lastImg = new RGBImage(width,height,colorPlanes);

			{
				for ( int y = 0; y < height; y++ )
				{
					for ( int x = 0; x < width; x++ )
					{
						// for each pixel
						for ( int n = 0; n < colorPlanes; n++, pos++ )
						{
                            // Input 0..1 is scaled to 0..65535 and clamped. For example, 0.5 gives
                            // index 32768, and 1.0 clamps to 65535.
                            int index = (int)(Math.Min(quantumrange - 1.0, Math.Max(0.0, tempImg.Data[pos] * quantumrange)));
							// Values must be set before Apply and must have at least ColorPlanes
							// columns. The output is the table entry divided by 65536.
							lastImg.Data[pos] = values[index, n] / quantumrange;
						}
					}
				}
			}
            return lastImg;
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
            return ( this.Apply( srcImg, new Rectangle( 0, 0, srcImg.Width, srcImg.Height ) ) );
		}
	}
}
