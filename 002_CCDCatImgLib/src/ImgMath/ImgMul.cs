using System.Drawing;
using CCDCatImgLib.Filters;

namespace CCDCatImgLib.ImgMath
{
	/// <summary>
	/// Product of two images.
	/// </summary>
	public class ImgMul : IFilter
	{
		RGBImage img;
		float porcent;
		float porcentI;
		/// <summary>
		/// Write-only. It sets the blend weight and its complement together, so they always sum to
		/// 1.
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
		/// Initializes a new instance of the <see cref="ImgMul"/> class.
		/// </summary>
		/// <param name="image">The image.</param>
		public ImgMul( RGBImage image )
		{
			img = image;
			porcent=1f;
			porcentI = 0;
		}
		/// <summary>
		/// Initializes a new instance of the <see cref="ImgMul"/> class.
		/// </summary>
		/// <param name="image">The RGBImage.</param>
		/// <param name="amount">The amount for operation.</param>
		public ImgMul( RGBImage image,float amount)
		{
			img = image;
			porcent = amount;
			porcentI = 1f-amount;
		}
		/// <summary>
		/// Applies the multiplication to the specified image.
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
			if (srcImg.Width > rect.Width || srcImg.Height > rect.Height)
				cImg = (RGBImage)srcImg.Clone(rect);
			else
				cImg = (RGBImage)srcImg.Clone();
			// The operand is cropped to the same rect as the source, and both are read with one
			// running index.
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
						// With val 0.5 and operand 0.4, Porcent 1 gives 0.2. Porcent 0.5 gives 0.1
						// + 0.25 = 0.35.
						val = (val*tImg.Data[pixel])*porcent+val*porcentI;  //product value
						dstImg.Data[pixel]=val;
						pixel++;
						
					}
				}
			}
			// The working copies are disposed here; the returned image is the caller's to dispose.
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
