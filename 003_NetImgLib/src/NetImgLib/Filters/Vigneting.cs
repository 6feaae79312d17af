/*
 * Holds the settings of a vignetting-reduction filter and the step that flattens an image against
 * a blurred copy of it. Divide turns the blurred bitmap into a RealRGBImage and passes it its own
 * per-channel means. It divides the original image by that result, applies the reciprocal means,
 * stretches the histogram and converts back. An optional AForge gamma correction runs at the end.
 * The percentage, minimum and gamma settings are write-only, while radius, operation, channel,
 * copy flag and area can also be read.
 */
using System.Drawing;
using AForge.Math;
using NetImgLib.Imaging;

namespace NetImgLib.Filters
{
	/// <summary>
	/// Vigneting reduction Filter
	/// </summary>
    public partial class Vigneting : AForge.Imaging.Filters.IFilter
    {
        private float PixRadious;
        /// <summary>
        /// porcentDiff and porcentIDiff hold the percentage as a fraction and its complement; both
        /// are set only through Porcent.
        /// </summary>
        private float porcentDiff;
        private float porcentIDiff;
        private ImgMathOp op;
        private bool applyminimum;
        private int minimumsize;
        private bool minimumcircular;
        private bool applygamma;
        private float gammafactor;
        private ChannelFlag channel;
        private bool bCopy;

        private Rectangle pRect;

        public float Radious
        {
            get { return PixRadious; }
            set
            {
                PixRadious = value;
            }
        }
        public float Porcent
        {
            set
            {
                porcentDiff = value;
                // The complement is computed before porcentDiff is divided, while it still holds
                // the raw percent. An input of 30 gives porcentIDiff 0.7 and porcentDiff 0.3, and
                // the default of 100 gives 0 and 1.
                porcentIDiff = (100.0f - porcentDiff) / 100.0f;
                porcentDiff /= 100.0f;
            }
        }
        public ImgMathOp Operation
        {
            get { return op; }
            set { op = value; }
        }
        public bool ApplyMinimum
        {
            set
            {
                applyminimum = value;
            }
        }
        public int MinimumSize
        {
            set
            {
                minimumsize = value;
            }
        }
        public bool MinimumCircular
        {
            set
            {
                minimumcircular = value;
            }
        }
        public bool ApplyGamma
        {
            set
            {
                applygamma = value;
            }
        }
        public float GammaFactor
        {
            set
            {
                gammafactor = value;
            }
        }
        public ChannelFlag Channel
        {
            get
            {
                return channel;
            }
            set
            {
                channel = value;
            }
        }
        public bool ChannelCopy
        {
            get
            {
                return bCopy;
            }
            set
            {
                bCopy = value;
            }
        }
        public Rectangle Area
        {
            get
            {
                return pRect;
            }
            set
            {
                pRect = value;
            }
        }

        /// <summary>
        /// Defaults: radius 1, all planes, 100 percent, Difference, copy on, and a round minimum of
        /// size 19. Gamma is on with factor 1, which Divide skips as no correction. The area stays
        /// an empty rectangle.
        /// </summary>
        public Vigneting()
        {
            PixRadious = 1.0f;
            channel = ChannelFlag.PlaneAll;
            Porcent = 100.0f;
            op = ImgMathOp.Difference;
            bCopy = true;
            applyminimum = true;
            minimumsize = 19;
            applygamma = true;
            gammafactor = 1.0f;
            minimumcircular = true;
        }
        /// <summary>
        /// Uses the same minimum and gamma defaults as the parameterless constructor. The
        /// percentage goes through Porcent so that both fractions are set.
        /// </summary>
        public Vigneting(float radious, float porcent, ChannelFlag chann, ImgMathOp operation, bool copy, Rectangle area)
        {
            PixRadious = radious;
            channel = chann;
            Porcent = porcent;
            op = operation;
            bCopy = copy;
            pRect = area;
            applyminimum = true;
            applygamma = true;
            gammafactor = 1.0f;
            minimumsize = 19;
            minimumcircular = true;
        }

        // Divide bitmap img / pblur, return result
        private Bitmap Divide(Bitmap img, Bitmap pBlur)
        {
            // The blurred bitmap becomes the divisor. Info is called before MeanR, MeanG and MeanB
            // are read, and those means are then passed to the divisor's Divide.
            RealRGBImage divider = new RealRGBImage();
            divider = divider.FromBitmap(pBlur);
            divider.Info();
            float mean_red = divider.MeanR;
            float mean_green = divider.MeanG;
            float mean_blue = divider.MeanB;
            divider.Divide(mean_red, mean_green, mean_blue);
            // The original image is divided by that divisor, given the reciprocal means,
            // histogram-stretched and converted back to a bitmap.
            RealRGBImage normal = new RealRGBImage();
            normal = normal.FromBitmap(img);
            normal.DivideRealRGBImage(divider);
            normal.Divide(1.0f/mean_red, 1.0f/mean_green, 1.0f/mean_blue);
            normal.HistoStretch();
            Bitmap fin = normal.ToBitmap();
            // Gamma correction runs only when it is enabled and the factor differs from 1, since a
            // gamma of 1 leaves the image as it is. Its Apply returns a new bitmap, which replaces
            // fin.
            if (applygamma && gammafactor != 1.0f)
            {
                fin = new AForge.Imaging.Filters.GammaCorrection(gammafactor).Apply(fin);
            }
            return fin;
        }


	} // End of class
}
