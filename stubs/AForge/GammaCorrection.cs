// Stand-in for AForge.NET (AForge.Imaging.Filters.GammaCorrection), an outside library that no
// package registry here serves. It holds only what NetImgLib calls: the constructor with a gamma
// and Apply(Bitmap), on 24bpp and 8bpp grey bitmaps.
using System.Drawing;
using System.Drawing.Imaging;

namespace AForge.Imaging.Filters
{
	/// <summary>
	/// Gamma correction: each level v becomes 255 * (v / 255) ^ (1 / gamma).
	/// </summary>
	public class GammaCorrection : IFilter
	{
		private byte[] table = new byte[256];

		public GammaCorrection( double gamma )
		{
			// Inside AForge.* the name Math binds to the namespace AForge.Math.
			for ( int i = 0; i < 256; i++ )
			{
				table[i] = (byte) System.Math.Min( 255, (int) ( System.Math.Pow( i / 255.0, 1.0 / gamma ) * 255 + 0.5 ) );
			}
		}

		public unsafe Bitmap Apply( Bitmap srcImg )
		{
			int width = srcImg.Width;
			int height = srcImg.Height;
			bool grey = ( srcImg.PixelFormat == PixelFormat.Format8bppIndexed );
			PixelFormat fmt = grey ? PixelFormat.Format8bppIndexed : PixelFormat.Format24bppRgb;
			Bitmap dstImg = grey ? Image.CreateGrayscaleImage( width, height ) : new Bitmap( width, height, fmt );

			BitmapData srcData = srcImg.LockBits( new Rectangle( 0, 0, width, height ), ImageLockMode.ReadOnly, fmt );
			BitmapData dstData = dstImg.LockBits( new Rectangle( 0, 0, width, height ), ImageLockMode.ReadWrite, fmt );
			int lineSize = grey ? width : width * 3;

			for ( int y = 0; y < height; y++ )
			{
				byte* src = (byte*) srcData.Scan0.ToPointer( ) + y * srcData.Stride;
				byte* dst = (byte*) dstData.Scan0.ToPointer( ) + y * dstData.Stride;
				for ( int x = 0; x < lineSize; x++ )
				{
					dst[x] = table[src[x]];
				}
			}
			dstImg.UnlockBits( dstData );
			srcImg.UnlockBits( srcData );
			return dstImg;
		}
	}
}
