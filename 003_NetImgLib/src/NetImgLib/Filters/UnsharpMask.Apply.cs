using System;
using System.Drawing;
using NetImgLib.Imaging;

namespace NetImgLib.Filters
{
	public partial class UnsharpMask
	{
        /// <summary>
        /// (Depth + 1) * value - Depth * blurred, clamped to 0..1, on the Channel planes of the
        /// Area (the whole image when Area is empty). Other planes are copied when ChannelCopy is
        /// set, else left black.
        /// </summary>
        public Bitmap Apply(Bitmap img)
        {
            Rectangle area = pRect.IsEmpty ? new Rectangle(0, 0, img.Width, img.Height) : pRect;
            Bitmap crop = img.Clone(area, img.PixelFormat);
            Bitmap blur = new GaussianBlur(PixRadious, ChannelFlag.PlaneAll, true, Rectangle.Empty).Apply(crop);
            if (blur == null)
            {
                return null;
            }
            RealRGBImage res = BlurCombine.Apply(crop, blur, channel, bCopy,
                (val, fref) => Math.Max(0, Math.Min(1, (depth + 1f) * val - depth * fref)));
            return res.ToBitmap();
        }
	}
}
