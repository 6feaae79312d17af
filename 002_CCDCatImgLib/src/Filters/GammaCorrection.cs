using System;
using System.Drawing;


namespace CCDCatImgLib.Filters
{
	/// <summary>
	/// Gamma correction filter.
	/// </summary>
	/// 
    public class GammaCorrection : IFilter
	{
		// gamma value
		private double gamma;
		/// <summary>
        /// Gamma value, who's due to adjust the brightness level of filter, can assume a value between 0.1-5 
        /// </summary>
		public double Gamma
		{
			get { return gamma; }
			set
			{
                // Clamped to 0.1..5, which keeps the exponent 1 / gamma within 0.2..10.
                gamma = Math.Max(0.1, Math.Min(5.0, value));
			}
		}

		private byte[] table = new byte[256];
		
		/// <summary>
        /// Initializes a new instance of the <see cref="GammaCorrection"/> class.
        /// </summary>
        public GammaCorrection()
		{
			this.Gamma = 2.2f;
		}
		
		/// <summary>
        /// Initializes a new instance of the <see cref="GammaCorrection"/> class.
        /// </summary>
		public GammaCorrection( double gamma )
		{
			this.Gamma = gamma;
		}

		/// <summary>
		/// Apply filter to an image.
		/// </summary>
		/// 
		/// <param name="srcImg">Source image</param>
		/// <param name="rect">Aplied area.</param>
		/// 
		/// <returns>Resulting image.</returns>
		/// 
		public RGBImage Apply( RGBImage srcImg, Rectangle rect )
		{
            // A full-size rect clones the whole image. Otherwise only rect is cloned, and the
            // result has rect's size.
            RGBImage tempImg;
			int		x, y;
			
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
            
            int colorplanes = tempImg.ColorPlanes;
			
            // Results go to a separate image. Depth is copied so the output keeps the source
            // depth.
            RGBImage lastImg = new RGBImage(tempImg.Width, tempImg.Height, tempImg.ColorPlanes);
            lastImg.Depth = tempImg.Depth;
			int	pos = 0;
			// Each output value is value^(1/gamma), capped at 1. For example, gamma 2.2 maps 0.25
			// to about 0.53.
			double exponent = 1.0 / gamma;

			for ( y = 0; y < height; y++ )
			{
				for ( x = 0; x < width; x++ )
				{
					// for each pixel
					for ( int n = 0; n < colorplanes; n++, pos++ )
					{
						// gamma correction
						lastImg.Data[pos] = (float) Math.Min( 1.0, Math.Pow( (double) tempImg.Data[pos], exponent ) );
					}
				}
			}

			// The clone is released once its values are read. The caller owns lastImg.
			tempImg.Dispose();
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
			return Apply( srcImg, new Rectangle( 0, 0, srcImg.Width, srcImg.Height ) );
		}
	}
}
