/*
 * For each pixel of an 8-bit indexed or 24-bit RGB image, computes the minimum or maximum over a
 * window around it and blends that with the original pixel by Factor, writing a new bitmap of the
 * same size and format. The window reaches KernelSize pixels in each direction. It is a disc by
 * default or a square when CircularWindow is false, and it is clipped at the image border. Each
 * RGB channel is handled separately. The source is read by absolute offsets while only the
 * destination pointer advances.
 */
using System.Drawing;
using System.Drawing.Imaging;
using AForge.Imaging;
using AForge.Imaging.Filters;

namespace NetImgLib.Filters
{
    public class MinMax : IFilter
    {
        /// <summary>
        /// MinMax filter type.
        /// </summary>
        /// 
        /// <remarks>Available filter types:
        /// <list type="table">
        ///     <listheader>
        ///         <term>Value</term>
        ///         <description>Description</description>
        ///     </listheader>
        ///     <item>
        ///         <term>Minimum</term>
        ///         <description>Minimum filter.</description>
        ///     </item>
        ///     <item>
        ///         <term>Maximum</term>
        ///         <description>Maximum filter.</description>
        ///     </item>
        /// </list></remarks>
        /// 
        public enum type
        {
            /// <summary>
            /// Minimum filter.
            /// </summary>
            Minimum = 0,
            /// <summary>
            /// Maximum filter.
            /// </summary>
            Maximum = 1,
        };

        private type filtertype;
        /// <summary>
        /// When false, the distance s stays 0 in Apply, so every pixel in the square passes the
        /// radius test.
        /// </summary>
        private bool circularwindow;
        /// <summary>
        /// Used directly as the reach, not halved: 3 scans offsets -3..3, a 7x7 square or the disc
        /// inside it.
        /// </summary>
        private int size;
        /// <summary>
        /// Weight of the min or max result against the original; 1 keeps only the filtered value, 0
        /// reproduces the source and 0.5 averages the two.
        /// </summary>
        private float factor;

        /// <summary>
        /// Sets the MaximumType
        /// </summary>
        /// 
        /// <remarks>Filter Types:
        /// <list type="table">
        ///     <listheader>
        ///         <term>Value</term>
        ///         <description>Description</description>
        ///     </listheader>
        ///     <item>
        ///         <term>Minimum</term>
        ///         <description>Minimum filter</description>
        ///     </item>
        ///     <item>
        ///         <term>Maximum</term>
        ///         <description>Maximum filter</description>
        ///     </item>
        /// </list></remarks>
        /// 
        public type FilterType
        {
            set { filtertype = value; }
        }

        /// <summary>
        /// Set the window type
        /// </summary>
        /// 
        /// <remarks>True = Use Circular window<br />
        /// False = Use Rectangular window</remarks>
        public bool CircularWindow
        {
            set { circularwindow = value; }
        }

        /// <summary>
        /// Set the window size
        /// </summary>
        /// 
        public int KernelSize
        {
            set { size = value; }
        }

        /// <summary>
        /// Set the factor
        /// </summary>
        /// 
        /// <remarks>1.0 = Filter processing<br />
        /// 0.0 = No filter processing
        /// </remarks>
        public float Factor
        {
            set { factor = value; }
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="MinMax"/> class.
        /// </summary>
        public MinMax()
        {
            factor = 1.0f;
            size = 3;
            // Defaults give a disc of radius 3 taking the minimum, with no blending with the
            // original.
            filtertype = type.Minimum;
            circularwindow = true;
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="MinMax"/> class.
        /// </summary>
        public MinMax(float Factor, int Size, type Filtertype)
        {
            factor = Factor;
            size = Size;
            filtertype = Filtertype;
            // This constructor also uses the circular window; CircularWindow has to be set
            // afterwards to get a square.
            circularwindow = true;
        }

        unsafe public Bitmap Apply(Bitmap srcImg)
        {
            // get image dimension
            int width = srcImg.Width;
            int height = srcImg.Height;

            // lock source bitmap data
            PixelFormat pixfmt = (srcImg.PixelFormat == PixelFormat.Format8bppIndexed) ? PixelFormat.Format8bppIndexed : PixelFormat.Format24bppRgb;
            // Formats other than 8-bit indexed are locked as 24-bit RGB, so LockBits converts the
            // source for reading.
            BitmapData srcData = srcImg.LockBits(
                new Rectangle(0, 0, width, height),
                ImageLockMode.ReadOnly, pixfmt);

            // create new image
            Bitmap dstImg = (pixfmt == PixelFormat.Format8bppIndexed) ?
                AForge.Imaging.Image.CreateGrayscaleImage(width, height) :
                new Bitmap(width, height, pixfmt);

            // lock destination bitmap data
            BitmapData dstData = dstImg.LockBits(
                new Rectangle(0, 0, width, height),
                ImageLockMode.ReadWrite, pixfmt);

            int srcStride = srcData.Stride;
            // Only dst uses this padding; src is addressed by row and column each time.
            int dstOffset = dstData.Stride - ((pixfmt == PixelFormat.Format8bppIndexed) ? width : (width * 3));

            int x, y, i, j;
            int halfSize = size;

            // do the processing job

            byte* src = (byte*)srcData.Scan0.ToPointer();
            byte* dst = (byte*)dstData.Scan0.ToPointer();
            byte* temp;
            // Weight left for the original pixel; with factor 1 it is 0.
            float fOriginal = 1.0f - factor;
            // Squared radius, compared with squared distances so that no square root is needed.
            float fWindow = ((float)halfSize * (float)halfSize);
            byte minR, maxR, minG, maxG, minB, maxB;
            byte current;
            float val;



            if (pixfmt == PixelFormat.Format8bppIndexed)
            {
                // grayscale image processing
                for (y = 0; y < height; y++)
                {
                    for (x = 0; x < width; x++)
                    {
                        // Extremes start at opposite ends of the byte range; for a non-negative
                        // size the centre pixel passes every test at distance 0, so at least one
                        // value replaces them.
                        minG = 255;
                        maxG = 0;

                        // for each kernel row
                        for (i = y - halfSize; i <= y + halfSize; i++)
                        {
                            // skip row
                            if (i < 0)
                                continue;

                            // Rows ascend, so the first row below the image ends the scan.
                            if (i >= height)
                                break;

                            float k = 0;

                            if (circularwindow == true)
                            {
                                // Squared row distance, computed once per row and reused for each
                                // column.
                                k = ((float)(i - y)) * ((float)(i - y));
                            }

                            // for each kernel pixel
                            for (j = x - halfSize; j <= x + halfSize; j++)
                            {
                                // skip pixel
                                if (j < 0)
                                    continue;

                                float s = 0;
                                if (circularwindow == true)
                                {
                                    s = k + ((float)(j - x) * (float)(j - x));
                                }

                                // For size 3 and a row 2 above the centre, k = 4, so only columns
                                // with (j - x)² ≤ 5 are taken, which means offsets -2..2.
                                if (j < width && s <= fWindow)
                                {
                                    current = src[i * srcStride + j];

                                    if (minG > current)
                                    {
                                        minG = current;
                                    }

                                    if (maxG < current)
                                    {
                                        maxG = current;
                                    }
                                }
                            }
                        }

                        // Blend: with factor 0.25, original 200 and minimum 40, val = 0.75 * 200 +
                        // 0.25 * 40 = 160. The byte cast truncates any fraction.
                        val = fOriginal * ((float)src[y * srcStride + x]) + factor * ((filtertype == type.Minimum) ? (minG) : (maxG));

                        *dst = (byte)val;

                        ++dst;
                    }

                    // Skips the destination row padding.
                    dst += dstOffset;
                }
            }
            else
            {
                // RGB image processing
                for (y = 0; y < height; y++)
                {
                    for (x = 0; x < width; x++)
                    {
                        minR = minG = minB = 255;
                        maxR = maxG = maxB = 0;

                        // for each kernel row
                        for (i = y - halfSize; i <= y + halfSize; i++)
                        {
                            // skip row
                            if (i < 0)
                                continue;

                            if (i >= height)
                                break;

                            // Same disc test as in the grayscale branch, applied once per
                            // neighbour for all three channels.
                            float k = 0;

                            if (circularwindow == true)
                            {
                                k = ((float)(i - y)) * ((float)(i - y));
                            }

                            // for each kernel pixel
                            for (j = x - halfSize; j <= x + halfSize; j++)
                            {
                                // skip pixel
                                if (j < 0)
                                    continue;

                                float s = 0;

                                if (circularwindow == true)
                                {
                                    s = k + ((float)(j - x) * (float)(j - x));
                                }

                                if (j < width && s <= fWindow)
                                {
                                    // 24-bit pixels are stored blue, green, red, so temp[2] is
                                    // red.
                                    temp = src + (i * srcStride + j * 3);

                                    current = temp[2];

                                    if (minR > current)
                                    {
                                        minR = current;
                                    }

                                    if (maxR < current)
                                    {
                                        maxR = current;
                                    }
                                    current = temp[1];

                                    if (minG > current)
                                    {
                                        minG = current;
                                    }

                                    if (maxG < current)
                                    {
                                        maxG = current;
                                    }
                                    current = temp[0];

                                    if (minB > current)
                                    {
                                        minB = current;
                                    }

                                    if (maxB < current)
                                    {
                                        maxB = current;
                                    }
                                }
                            }
                        }

                        // Each channel blends its own original byte with its own extreme, read at
                        // offset 2 for red, 1 for green and 0 for blue.
                        val = fOriginal * (src[y * srcStride + x * 3 + 2]);
                        val += factor * ((filtertype == type.Minimum) ? (minR) : (maxR));
                        dst[2] = (byte)val;

                        val = fOriginal * (src[y * srcStride + x * 3 + 1]);
                        val += factor * ((filtertype == type.Minimum) ? (minG) : (maxG));
                        dst[1] = (byte)val;

                        val = fOriginal * (src[y * srcStride + x * 3]);
                        val += factor * ((filtertype == type.Minimum) ? (minB) : (maxB));
                        dst[0] = (byte)val;

                        dst += 3;
                    }

                    dst += dstOffset;
                }
            }

            // unlock both images
            dstImg.UnlockBits(dstData);
            // Both bitmaps are unlocked before the new bitmap is returned; the source pixels are
            // left as they were.
            srcImg.UnlockBits(srcData);

            return dstImg;
        }
    }
}
