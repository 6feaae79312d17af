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
            RealRGBImage res = new RealRGBImage().FromBitmap(crop);
            RealRGBImage rf = new RealRGBImage().FromBitmap(blur);
            float[][,] dst = { res.DataB, res.DataG, res.DataR };
            float[][,] refs = { rf.DataB, rf.DataG, rf.DataR };
            for (int p = 0; p < 3; p++)
            {
                bool apply = (((int)channel >> p) & 1) != 0;
                for (int y = 0; y < res.Height; y++)
                {
                    for (int x = 0; x < res.Width; x++)
                    {
                        float val = dst[p][y, x];
                        if (apply)
                        {
                            dst[p][y, x] = Math.Max(0, Math.Min(1, (depth + 1f) * val - depth * refs[p][y, x]));
                        }
                        else if (!bCopy)
                        {
                            dst[p][y, x] = 0f;
                        }
                    }
                }
            }
            return res.ToBitmap();
        }
	}
}
