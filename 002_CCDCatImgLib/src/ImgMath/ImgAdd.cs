using System.Drawing;
using CCDCatImgLib.Filters;

namespace CCDCatImgLib.ImgMath
{
	/// <summary>
	/// Sum of two images.
	/// </summary>
	public class ImgAdd : IFilter
	{
		RGBImage img;
		float porcent;
		float porcentI;
		/// <summary>
		/// Write-only. It stores the weight and its complement so the two always sum to 1: 1 gives
		/// the pure sum, 0 returns the source unchanged.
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
		/// Initializes a new instance of the <see cref="ImgAdd"/> class.
		/// </summary>
		/// <param name="image">The image.</param>
		public ImgAdd( RGBImage image )
		{
			img = image;
			porcent=1f;
			porcentI = 0;
		}
		/// <summary>
		/// Initializes a new instance of the <see cref="ImgAdd"/> class.
		/// </summary>
		/// <param name="image">The RGBImage.</param>
		/// <param name="amount">The amount for operation.</param>
		public ImgAdd( RGBImage image,float amount)
		{
			img = image;
			porcent = amount;
			porcentI = 1f-amount;
		}
		/// <summary>
		/// Applies the addition to the specified image.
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
			// A source wider or taller than rect is cropped to it; one of rect's size is read whole.
			if (srcImg.Width > rect.Width || srcImg.Height > rect.Height)
				cImg = (RGBImage)srcImg.Clone(rect);
			else
				cImg = (RGBImage)srcImg.Clone();
			RGBImage tImg = (RGBImage)img.Clone( rect );
			int height = rect.Height;
			int width = rect.Width;
			uint pixel=0;

			// The same running index addresses source, operand and result, so all three share one
			// interleaved layout.
			for (uint y=0;y<height;y++)
			{
				for (uint x=0;x<width;x++)
				{
					for (int i=0;i<colorplanes;i++)
					{
						float val = cImg.Data[pixel];
						// The sum is not clamped. With val 0.7, operand 0.6 and Porcent 1 the
						// result is 1.3.
						val = (val+tImg.Data[pixel])*porcent+val*porcentI;  //sum value
						dstImg.Data[pixel]=val;
						pixel++;
						
					}
				}
			}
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
