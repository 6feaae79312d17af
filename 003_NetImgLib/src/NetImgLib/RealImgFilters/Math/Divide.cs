using System;
using System.Drawing;
using System.Drawing.Imaging;
using NetImgLib;
using NetImgLib.Imaging;

namespace NetImgLib.RealImgFilters.Math
{
	/// <summary>
	/// Summary description for Divide.
	/// </summary>
	public sealed partial class Divide:NetImgLib.RealImgFilters.IRealImgFilter
	{
		private NetImgLib.Imaging.RealRGBImage overlayImage;
		private float percent;
		/// <summary>
		/// Gets or sets overlay image to be used when applying filter
		/// </summary>
		public NetImgLib.Imaging.RealRGBImage OverlayImage
		{
			get
			{
				return this.overlayImage;
			}
			set
			{
				this.overlayImage = value;
			}
		}
		/// <summary>
		/// Sets percent of overlay to be applied
		/// </summary>
		public float Percent
		{
			set
			{
				// Percent 100 gives the pure quotient; Percent 0 leaves the image unchanged.
				this.percentI = (100f - value)/100f;
				this.percent = value/100f;
			}
		}
		
		private float percentI;
	
		/// <summary>
		/// Default constructor.
		/// </summary>
		public Divide()
		{
			this.percent = 1;
			this.percentI = 0;
		}
		/// <summary>
		/// Constructor which initializes an instance of this class with the specified parameters.
		/// </summary>
		/// <param name="overlayImage"></param>
		public Divide( RealRGBImage overlayImage )
		{
			this.overlayImage = overlayImage;
			this.percent = 1;
			this.percentI = 0;
		}
		/// <summary>
		/// Constructor which initializes an instance of this class with the specified parameters.
		/// </summary>
		/// <param name="overlayImage"></param>
		public Divide(Bitmap overlayImage)
		{
			this.overlayImage = new RealRGBImage();
			this.overlayImage = this.overlayImage.FromBitmap(overlayImage);
			this.percent = 1;
			this.percentI = 0;
		}
		/// <summary>
		/// Applies a filter on a specified image.
		/// </summary>
		/// <param name="img"></param>
		/// <returns></returns>
		public RealRGBImage Apply(Bitmap img)
		{
			RealRGBImage ai = new RealRGBImage();
			ai = ai.FromBitmap(img);
			return this.Apply(ai);
		}
		/// <summary>
		/// Applies a filter on a specified image.
		/// </summary>
		/// <param name="img"></param>
		/// <returns></returns>
		public RealRGBImage Apply(RealRGBImage img)
		{
			int height = img.Height;
			int width = img.Width;
			if(img.IsGrey)
			{
				for(int i = 0; i < height;i++)
					for(int j = 0; j < width;j++)
					{
						// Float division, so a zero overlay pixel gives Infinity or NaN rather
						// than an exception.
						img.DataR[i,j] = (this.percentI * img.DataR[i,j]) + this.percent * (img.DataR[i,j] / this.OverlayImage.DataR[i,j]);
					}
			}
			else
			{
				for(int i = 0; i < height;i++)
				{
					for(int j = 0; j < width;j++)
					{
						img.DataR[i,j] = (this.percentI * img.DataR[i,j]) + this.percent * (img.DataR[i,j] / this.OverlayImage.DataR[i,j]);
						img.DataG[i,j] = (this.percentI * img.DataG[i,j]) + this.percent * (img.DataG[i,j] / this.OverlayImage.DataG[i,j]);
						img.DataB[i,j] = (this.percentI * img.DataB[i,j]) + this.percent * (img.DataB[i,j] / this.OverlayImage.DataB[i,j]);
					}
				}
			}
			// img is changed in place and returned as well.
			return img;
		}
		/// <summary>
		/// Applies a filter on a specified image.
		/// </summary>
		/// <param name="n"></param>
		/// <returns></returns>
		public RealRGBImage Apply(float n)
		{
			return this.Apply(n, n, n);
		}
	}
}
