using System.Drawing;
using CCDCatImgLib.Filters;

namespace CCDCatImgLib.ImgMath
{
	/// <summary>
	/// Division of two images.
	/// </summary>
	public class ImgDiv : IFilter
	{
		RGBImage img;
		float porcent;
		float porcentI;
		/// <summary>
		/// Write-only. It keeps porcent and porcentI summing to 1, so 0 leaves the source
		/// untouched.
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
		/// Initializes a new instance of the <see cref="ImgDiv"/> class.
		/// </summary>
		/// <param name="image">The image.</param>
		public ImgDiv( RGBImage image )
		{
			img = image;
			porcent=1f;
			porcentI = 0;
		}
		/// <summary>
		/// Initializes a new instance of the <see cref="ImgDiv"/> class.
		/// </summary>
		/// <param name="image">The image.</param>
		/// <param name="amount">The amount.</param>
		public ImgDiv( RGBImage image,float amount)
		{
			img = image;
			porcent = amount;
			porcentI = 1f-amount;
		}
		/// <summary>
		/// Applies the division to the specified image.
		/// </summary>
		/// <param name="srcImg">Source image - background image.</param>
		/// <param name="rect">The rect.</param>
		/// <returns></returns>
		public RGBImage Apply(RGBImage srcImg,Rectangle rect)
		{
			int colorplanes = srcImg.ColorPlanes;
			RGBImage dstImg;
			dstImg = new RGBImage(rect.Width,rect.Height,colorplanes);
			RGBImage cImg;
			if (srcImg.Width > rect.Width || srcImg.Height > rect.Height)
				cImg = (RGBImage)srcImg.Clone(rect);
			else
				cImg = (RGBImage)srcImg.Clone();
			// The operand is cropped to rect so that its samples share the source's index.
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
						// Float division throws nothing. A zero operand gives infinity, or NaN
						// when val is also zero. With val 0.6, operand 0.3 and Porcent 0.5: 2*0.5
						// + 0.3 = 1.3.
						val = val/tImg.Data[pixel]*porcent+val*porcentI;  //quotient value
						dstImg.Data[pixel]=val;
						pixel++;
						
					}
				}
			}
			// Only the working copies are disposed; dstImg goes to the caller.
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
