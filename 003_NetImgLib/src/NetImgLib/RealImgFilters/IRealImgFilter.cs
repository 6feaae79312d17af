using System.Drawing;

using NetImgLib.Imaging;

namespace NetImgLib.RealImgFilters
{
	/// <summary>
	/// Interface for real image processing filters.
	/// </summary>
	public interface IRealImgFilter
	{
		
		/// <summary>
		/// Apply filter to real image.
		/// </summary>
		/// 
		/// <param name="img">RealRGB image to apply filter to.</param>
		/// 
		/// <returns>Resulting real image.</returns>
		/// 
		/// <remarks>The method applies filter to real image and returns result
		/// of the filtering.</remarks>
		/// 
		RealRGBImage Apply(RealRGBImage img);


		/// <summary>
		/// Apply filter to the given image.
		/// </summary>
		/// 
		/// <param name="img">Image to apply filter to.</param>
		/// 
		/// <returns>RealRGB image.</returns>
		RealRGBImage Apply(Bitmap img);
		/// <summary>
		/// Takes a single value n. The overload below takes separate Rn, Gn and Bn values, and both
		/// return a RealRGBImage.
		/// </summary>
		RealRGBImage Apply(float n);

		RealRGBImage Apply(float Rn, float Gn, float Bn);

	}
}
