using System.Drawing;

namespace AForge.Imaging.Filters
{
	/// <summary>
	/// Interface for image processing filters.
	/// </summary>
	public interface IFilter
	{
		/// <summary>
		/// Apply filter to the given image.
		/// </summary>
		/// 
		/// <param name="img">Image to apply filter to.</param>
		/// 
		/// <returns>Resulting image.</returns>
		Bitmap Apply(Bitmap img);
	}
}
