using NetImgLib.Imaging;

namespace NetImgLib.RealImgFilters.Math
{
	public sealed partial class Divide
	{
		/// <summary>
		/// Divides the overlay image by Rn, Gn, Bn (R only for grey images), blended by Percent:
		/// percentI * v + percent * (v / n). With 3 summed images and n = 3 this gives their mean.
		/// The overlay is changed and returned.
		/// </summary>
		public RealRGBImage Apply(float Rn, float Gn, float Bn)
		{
			this.overlayImage.Multiply(this.percentI + this.percent / Rn, this.percentI + this.percent / Gn, this.percentI + this.percent / Bn);
			return this.overlayImage;
		}
	}
}
