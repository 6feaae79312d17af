using System;
using System.Drawing;
using NetImgLib.Imaging;

namespace NetImgLib.Filters
{
    public partial class Vigneting
    {
        /// <summary>
        /// Removes the background of the Area (the whole image when Area is empty): the blur of
        /// its minimum-filtered copy is subtracted (weighted by Porcent) or, with
        /// ImgMathOp.Divide, divided out. Planes outside Channel are copied when ChannelCopy is
        /// set, else left black.
        /// </summary>
        public Bitmap Apply(Bitmap img)
        {
            Rectangle area = pRect.IsEmpty ? new Rectangle(0, 0, img.Width, img.Height) : pRect;
            Bitmap crop = img.Clone(area, img.PixelFormat);
            Bitmap copy = crop;
            if (applyminimum)
            {
                MinMax pMinimum = new MinMax(1, minimumsize, MinMax.type.Minimum);
                pMinimum.CircularWindow = minimumcircular;
                copy = pMinimum.Apply(crop);
            }
            Bitmap blur = new GaussianBlur(PixRadious, ChannelFlag.PlaneAll, true, Rectangle.Empty).Apply(copy);
            if (blur == null)
            {
                return crop;
            }
            if (op == ImgMathOp.Divide)
            {
                return Divide(crop, blur);
            }
            RealRGBImage res = BlurCombine.Apply(crop, blur, channel, bCopy,
                (valor, fref) => Math.Max(0, Math.Min((valor - fref) * porcentDiff + valor * porcentIDiff, 1)));
            Bitmap fin = res.ToBitmap();
            if (applygamma && gammafactor != 1.0f)
            {
                fin = new AForge.Imaging.Filters.GammaCorrection(gammafactor).Apply(fin);
            }
            return fin;
        }
    }
}
