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
                        float fImgSrc = dst[p][y, x];
                        float fref = refs[p][y, x];
                        if (!apply)
                        {
                            dst[p][y, x] = bCopy ? fImgSrc : 0f;
                            continue;
                        }
                        float fimg = (fImgSrc + Math.Abs(fImgSrc - fref) - 1) * porcentClean + fImgSrc * porcentIClean;
                        if (inv)
                        {
                            fimg = Math.Min(1, fimg + fref) * porcentRestore + fImgSrc * porcentIRestore;
                        }
                        else
                        {
                            fimg = Math.Min(1, fimg + fref) * porcentRestore + fimg * porcentIRestore;
                        }
                        dst[p][y, x] = fimg;
                    }
                }
            }
            return res.ToBitmap();
        }
    }
}
