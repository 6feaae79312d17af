namespace AForge.Imaging
{
	/// <summary>
	/// Interpolation method to use for filtering.
	/// </summary>
	/// 
	/// <remarks>The enumeration identifies different interpolation
	/// methods, which may be used by such image processing routines,
	/// like extracting sub image.</remarks>
	/// 
	public enum InterpolationMethod
	{
		/// <summary>Nearest neighbor method.</summary>
		NearestNeighbor		= 0,

		/// <summary>Bilinear inteprolation method.</summary>
		Bilinear			= 1,

		/// <summary>Bicubic inteprolation method.</summary>
		Bicubic				= 2
	};
}
