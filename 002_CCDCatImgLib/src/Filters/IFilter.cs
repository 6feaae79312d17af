using System.Drawing;

namespace CCDCatImgLib.Filters
{
	/// <summary>
	/// Image filter: returns a new image (the whole image, or the part inside rect).
	/// </summary>
	public interface IFilter
	{
		RGBImage Apply(RGBImage srcImg);
		RGBImage Apply(RGBImage srcImg, Rectangle rect);
	}

	/// <summary>
	/// Planes a filter works on; bit 0 is plane 0 (blue).
	/// </summary>
	public enum ChannelFlag
	{
		PlaneBlue = 0x0001,
		PlaneGreen = 0x0002,
		PlaneRed = 0x0004,
		PlaneAll = 0x0007,
		All = PlaneAll
	}

	/// <summary>
	/// Operation between an image and its background model.
	/// </summary>
	public enum ImgMathOp
	{
		Difference = 0,
		Divide = 1
	}

	/// <summary>
	/// Interpolation method; the values are the indexes of the program's combo boxes.
	/// </summary>
	public enum InterpolationMethod
	{
		NearestNeighbor = 0,
		Bilinear = 1,
		Bicubic = 2
	}
}
