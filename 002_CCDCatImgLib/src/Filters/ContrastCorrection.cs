using System;
using System.Drawing;
using AForge.Math;

namespace CCDCatImgLib.Filters
{
	/// <summary>
	/// Contrast correction filter.
	/// </summary>
	/// 
	/// <remarks>The filter expands input intencity range
	/// to output range, which provides contrast correction.</remarks>
    /// 
	public class ContrastCorrection : IFilter
	{
		// factor
		private double factor;
		/// <summary>
		/// Value, who's due to adjust the contrast level of filter, can assume a value between 0-1
		/// </summary>
		public double Factor
		{
			get { return factor; }
			set
			{
				// The floor of 0.000001 keeps 0.5 / factor finite. There is no upper limit.
				factor = Math.Max( 0.000001, value );
				
				// Both ranges are reset first, so after each change only one of them differs from
				// 0..1.
				baseFilter.InLuminance	= new RangeD( 0, 1 );
				baseFilter.OutLuminance = new RangeD( 0, 1 );
				 
				// Above 1, the input range narrows around 0.5 and is stretched to 0..1; for
				// example, 1.25 gives input 0.1..0.9. At or below 1, the output range shrinks
				// instead; for example, 0.5 gives output 0.25..0.75.
				if ( factor > 1 )
				{
					baseFilter.InLuminance	= new RangeD( 0.5 - 0.5 / factor, 0.5 + 0.5 / factor );
				}
				else
				{
					baseFilter.OutLuminance = new RangeD( 0.5 - 0.5 * factor, 0.5 + 0.5 * factor );
				}
			}
		}

		/// <summary>
		/// Initialised before constructor bodies run, so the Factor setter can use it.
		/// </summary>
		private HSLLinear baseFilter = new HSLLinear( );
		
		/// <summary>
		/// Initializes a new instance of the <see cref="ContrastCorrection"/> class.
		/// </summary>
        public ContrastCorrection()
		{
			this.Factor = 1.25;
		}
		
		/// <summary>
		/// Initializes a new instance of the <see cref="ContrastCorrection"/> class.
		/// </summary>
		public ContrastCorrection( double factor )
		{
			this.Factor = factor;
		}
		
		/// <summary>
		/// Apply filter to an image.
		/// </summary>
		/// 
		/// <param name="srcImg">Source image.</param>
		/// 
		/// <returns>Resulting image, which the filter is applied to.</returns>
		/// 
		public RGBImage Apply( RGBImage srcImg )
		{
			return baseFilter.Apply( srcImg );
		}

        /// <param name="srcImg">Source image.</param>
		/// <param name="rect">Aplied area.</param>
		/// <returns>It return RGBImage.</returns>
        /// <summary>
        /// Apply filter to an image.
        /// </summary>
        public RGBImage Apply(RGBImage srcImg, System.Drawing.Rectangle rect)
        {
            return baseFilter.Apply(srcImg, rect);
        }
    }
}
