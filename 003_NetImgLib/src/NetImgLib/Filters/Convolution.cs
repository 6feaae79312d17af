using System;
using System.Drawing.Imaging;
using AForge.Imaging;
using AForge.Imaging.Filters;


namespace NetImgLib.Filters
{
	/// <summary>
	/// Convolution filter.
	/// </summary>
	/// 
	/// <remarks>The class implements convolution filter, which convolves image with the specified
	/// kernel (square matrix). Kernel is flipped horizontally and vertically before
	/// processing.
	/// </remarks>
	///
	public class Convolution : Correlation
	{
		public Convolution() : base() {}

		public Convolution( float[,] kernel ) : base()
		{
			int s = kernel.GetLength( 0 );

			// check kernel size
			if (
				( s != kernel.GetLength( 1 ) ) ||
				( s < 3 ) || ( s > 25 ) || ( s % 2 == 0 )
				)
			{
				throw new ArgumentException( );
			}
			// Copied into a new array, so later edits to the caller's kernel have no effect.
			this.kernel = new float[s, s];
			this.size = s;

			for ( int k = 0; k < s; k++ )
			{
				for ( int n = 0; n < s; n++ )
				{
					// Rotates the kernel by 180 degrees so that correlating with it convolves; for
					// s 3, entry [0,0] takes [2,2].
					this.kernel[k, n] = kernel[s - k - 1, s - n - 1];
				}
			}
		}

		/// <summary>
		/// Flipped as the constructor flips it, so a kernel set after the default constructor
		/// convolves too.
		/// </summary>
		public override float[,] Kernel
		{
			set { base.Kernel = new Convolution( value ).kernel; }
		}
	}
}
