using System.Drawing;

namespace NetImgLib.Filters
{
	public partial class GaussianBlur
	{
		/// <summary>
		/// Blurs the Area (the whole image when Area is empty) with a horizontal pass, then a
		/// vertical one; returns null when the radius is too large for the kernel.
		/// </summary>
		public Bitmap Apply( Bitmap img )
		{
			if( !SetRadius( PixRadious ) )
			{
				return null;
			}
			Rectangle area = pRect.IsEmpty ? new Rectangle( 0 , 0 , img.Width , img.Height ) : pRect;
			Bitmap im1 = ConvoluteDimension( img , area , channel , true , bCopy );
			return ConvoluteDimension( im1 , new Rectangle( 0 , 0 , im1.Width , im1.Height ) , channel , false , bCopy );
		}
	}
}
