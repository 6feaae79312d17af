using NetImgLib.Imaging;

namespace NetImgLib.RealImgFilters.Math
{
	public sealed partial class Add
	{
		/// <summary>
		/// Adds Rn, Gn, Bn to the overlay image (R only for grey images), blended by Percent:
		/// percentI * v + percent * (v + n) = v + percent * n. The overlay is changed and returned.
		/// </summary>
		public RealRGBImage Apply(float Rn, float Gn, float Bn)
		{
			this.overlayImage.Substract(-this.percent * Rn, -this.percent * Gn, -this.percent * Bn);
			return this.overlayImage;
		}
	}
}
