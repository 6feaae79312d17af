/*
 * Apply converts the bitmap to Raw2D, runs its trilateral filter with sigmaC in place, and returns
 * a new bitmap.
 */
using System.Drawing;
using System.Drawing.Imaging;
using NetImgLib;
using NetImgLib.Imaging;

namespace NetImgLib.RealImgFilters.Noise
{
	public sealed class Trilateral
	{
		public Trilateral()
		{

		}

		public System.Drawing.Bitmap Apply(System.Drawing.Bitmap image, float sigmaC)
		{
			Raw2D raw2D = new Raw2D();
			raw2D = raw2D.FromBitmap(image);
			raw2D.TrilateralFilter(ref raw2D, sigmaC);
			return raw2D.ToBitmap();
		}
	}
}
