using System;

namespace AForge.Math
{
	/// <summary>
	/// Fourier transformation direction.
	/// </summary>
	/// 
	/// <remarks>The enumeration defines possible directions of Fourier
	/// transformation - forward transformation or inverse transformation.</remarks>
	/// 
	public enum FFTDirection
	{
		/// <summary>
		/// Forward direction of the Fourier transformation.
		/// </summary>
		Forward					= 1,
		/// <summary>
		/// Backward direction of the Fourier transformation.
		/// </summary>
		Backward				= -1
	};
}
