using System.Drawing;

namespace NetImgLib.Filters
{
	/// <summary>
	/// Image mathematics operation type.
	/// </summary>
	public enum ImgMathOp
	{
		/// <summary>No operation specified.</summary>
		NOp					= 0,

		/// <summary>Substact operation.</summary>
		Substract			= 1,

		/// <summary>Difference operation.</summary>
		Difference			= 2,
		
		/// <summary>Absolute difference operation.</summary>
		AbsDifference		= 3,
		
		/// <summary>Divide operation.</summary>
		Divide				= 4,
	};
}
