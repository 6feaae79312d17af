using System;
using System.Drawing;
using NetImgLib.Imaging;

namespace NetImgLib.Filters
{
    public partial class Clean
    {
        /// <summary>
        /// Cleans the Area (the whole image when Area is empty) against its blur, optionally
        /// taken after a minimum filter. Planes outside Channel are copied when ChannelCopy is
        /// set, else left black.
        /// </summary>
        public Bitmap Apply(Bitmap img)
        {
            Rectangle area = pRect.IsEmpty ? new Rectangle(0, 0, img.Width, img.Height) : pRect;
            Bitmap crop = img.Clone(area, img.PixelFormat);
            Bitmap copy = crop;
            if (applyminimum)
            {
                copy = new MinMax(1, minimumsize, MinMax.type.Minimum).Apply(crop);
            }
            Bitmap blur = new GaussianBlur(PixRadious, ChannelFlag.PlaneAll, true, Rectangle.Empty).Apply(copy);
            if (blur == null)
            {
                return crop;
            }
            RealRGBImage res = BlurCombine.Apply(crop, blur, channel, bCopy, (fImgSrc, fref) =>
            {
                float fimg = (fImgSrc + Math.Abs(fImgSrc - fref) - 1) * porcentClean + fImgSrc * porcentIClean;
                if (inv)
                {
                    return Math.Min(1, fimg + fref) * porcentRestore + fImgSrc * porcentIRestore;
                }
                return Math.Min(1, fimg + fref) * porcentRestore + fimg * porcentIRestore;
            });
            return res.ToBitmap();
        }
    }
}
