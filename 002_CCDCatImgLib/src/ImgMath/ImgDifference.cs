using System.Drawing;
using CCDCatImgLib.Filters;

namespace CCDCatImgLib.ImgMath
{
	/// <summary>
	/// Difference between two images.
	/// </summary>
	public class ImgDifference : IFilter
	{
		RGBImage img;
		float porcent;
		float porcentI;
		/// <summary>
		/// Setting this recomputes the complement; 0.25 gives a quarter of the difference and three
		/// quarters of the source.
		/// </summary>
		public float Porcent
		{
			set
			{
				porcent = value;
				porcentI = 1f-porcent;
			}
		}
		/// <summary>
		/// Initializes a new instance of the <see cref="ImgDifference"/> class.
		/// </summary>
		/// <param name="image">The image to subtract.</param>
		public ImgDifference( RGBImage image )
		{
			img = image;
			porcent=1f;
			porcentI = 0;
		}
		/// <summary>
		/// Initializes a new instance of the <see cref="ImgDifference"/> class.
		/// </summary>
		/// <param name="image">The image to subtract.</param>
		/// <param name="amount">The amount for operation.</param>
		public ImgDifference( RGBImage image,float amount)
		{
			img = image;
			porcent = amount;
			porcentI = 1f-amount;
		}
		/// <summary>
		/// Applies the difference to the specified image.
		/// </summary>
		/// <param name="srcImg">Source image - background image.</param>
		/// <param name="rect">The rectangle.</param>
		/// <returns></returns>
		public RGBImage Apply(RGBImage srcImg,Rectangle rect)
		{
			int colorplanes = srcImg.ColorPlanes;
			RGBImage dstImg;
			dstImg = new RGBImage(rect.Width,rect.Height,colorplanes);
			RGBImage cImg;
			// por si la imagen tienen distrinto tamaño
			if (srcImg.Width > rect.Width || srcImg.Height > rect.Height)
				cImg = (RGBImage)srcImg.Clone(rect);
			else
				cImg = (RGBImage)srcImg.Clone();
			// The operand is cropped with the same rect as the source, so its samples line up
			// index by index.
			RGBImage tImg = (RGBImage)img.Clone( rect );
			int height = rect.Height;
			int width = rect.Width;
			uint pixel=0;

			for (uint y=0;y<height;y++)
			{
				for (uint x=0;x<width;x++)
				{
					for (int i=0;i<colorplanes;i++)
					{
						float val = cImg.Data[pixel];
						// The sign is kept, so a darker source gives negatives. With val 0.2,
						// operand 0.5 and Porcent 1 the result is -0.3; with Porcent 0.5 it is
						// -0.05.
						val = (val-tImg.Data[pixel])*porcent+val*porcentI;  //difference value
						dstImg.Data[pixel]=val;
						pixel++;
						
					}
				}
			}
			// Only the two working copies are released; the caller owns the returned image.
			cImg.Dispose();
			tImg.Dispose();
			return dstImg;
		}
		public RGBImage Apply(RGBImage img)
		{
			return Apply(img,new Rectangle(0,0,img.Width,img.Height));
		}
	}
}
