// Stand-in for AForge.NET (AForge.Imaging.Image), an outside library that no package registry
// here serves. It holds only the member that NetImgLib calls: CreateGrayscaleImage.
using System.Drawing;
using System.Drawing.Imaging;

namespace AForge.Imaging
{
	/// <summary>
	/// Image helpers.
	/// </summary>
	public static class Image
	{
		/// <summary>
		/// Creates an 8bpp indexed bitmap whose palette maps index i to the grey level i.
		/// </summary>
		public static Bitmap CreateGrayscaleImage( int width, int height )
		{
			Bitmap image = new Bitmap( width, height, PixelFormat.Format8bppIndexed );
			ColorPalette cp = image.Palette;
			for ( int i = 0; i < 256; i++ )
			{
				cp.Entries[i] = Color.FromArgb( i, i, i );
			}
			image.Palette = cp;
			return image;
		}
	}
}
