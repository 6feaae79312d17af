using System.Drawing;


namespace CCDCatImgLib.Filters
{
	/// <summary>
	/// Invert filter.
	/// </summary>
	/// 
    public sealed class Invert : IFilter
    {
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
            // The rect is always cloned, even for the full image, so the output has rect's size.
            return this.Apply( (RGBImage)srcImg.Clone( rect ) );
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
            // Values are treated as 0..1, and each becomes 1 minus itself; for example, 0.2
            // becomes 0.8.
            RGBImage lastImg;
			int		x, y;
			int		width = srcImg.Width;
			int		height = srcImg.Height;

			// prepare destination image
			lastImg = (RGBImage)srcImg.Clone( );
			
			// pos walks Data in order across width * height * ColorPlanes values.
			int	pos = 0;
			
			// do the job
			for ( y = 0; y < height; y++ )
			{
				for ( x = 0; x < width; x++ )
				{
					// for each pixel
					for ( int n = 0; n < srcImg.ColorPlanes; n++, pos++ )
					{
						// inverting
                        lastImg.Data[pos] =(1.0f - srcImg.Data[pos]);
					}
				}
			}
            return lastImg;
		}
	}
}
