using System;
using System.Drawing;
using AForge.Math;

namespace CCDCatImgLib.Filters
{
	/// <summary>
	/// Brightness correction filter.
	/// </summary>
	/// 
	/// <remarks>The filter allows to adjust brightness of the image by specifying multiply coefficient value, which
	/// is applied to every pixel (different channels with different coefficients are supported). So the result
	/// is calculated as follows:
	/// <code>
	/// R = R * red coefficient
	/// G = G * green coefficient
	/// B = B * blue coefficient
	/// </code>
	/// </remarks>
    /// 
	public class BrightnessCorrection : IFilter
	{
		// adjust value
		private double adjustValue = 0;
		/// <summary>
		/// Adjust value, who's due to adjust the level of filter media can assume a value between -1 to 1
		/// </summary>
		public double AdjustValue
		{
			get { return adjustValue; }
			set
			{
				// The value is clamped to -1..1 before the ranges are built, so both ranges stay
				// inside 0..1.
				adjustValue = Math.Max( -1, Math.Min( 1, value ) );
					
				// A positive value v maps input 0..1-v to output v..1; for example, 0.05 maps
				// 0..0.95 to 0.05..1. A negative value maps input -v..1 to output 0..1+v.
				if ( adjustValue > 0 )
				{
					baseFilter.InLuminance	= new RangeD( 0, 1 - adjustValue );
					baseFilter.OutLuminance = new RangeD( adjustValue, 1 );
				}
				else
				{
					baseFilter.InLuminance  = new RangeD( -adjustValue, 1 );
					baseFilter.OutLuminance = new RangeD( 0, 1 + adjustValue );
				}
			}
		}

		/// <summary>
		/// Field initialisers run before constructor bodies, so the AdjustValue setter called from
		/// the constructors can already use this filter.
		/// </summary>
		private HSLLinear baseFilter = new HSLLinear( );
		
		/// <summary>
		/// Initializes a new instance of the <see cref="BrightnessCorrection"/> class.
		/// </summary>
        public BrightnessCorrection()
		{
			this.AdjustValue = 0.05;
		}
		
		/// <summary>
		/// Initializes a new instance of the <see cref="BrightnessCorrection"/> class.
		/// </summary>
		public BrightnessCorrection( double adjustValue )
		{
			this.AdjustValue = adjustValue;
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
			// All the work is done by HSLLinear on luminance.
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
