/*
 * Replaces every pixel of an 8-bit indexed or 24-bit RGB image with the minimum or the maximum of
 * the square window around it, as FilterType selects, and writes the result into a new bitmap of
 * the same size and format. The window is clipped at the image border. RGB channels are taken
 * separately, so a result pixel can combine values from different neighbours. The source is read
 * by absolute row and column offsets, while only the destination pointer walks forward.
 */
using System.Drawing;
using System.Drawing.Imaging;
using AForge.Imaging;
using AForge.Imaging.Filters;

namespace NetImgLib.Filters
{
    /// <summary>
    /// Minimum or maximum filter.
    /// </summary>
    /// 
    public class Median : IFilter
    {
        /// <summary>
        /// Median filter type.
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

        /// <summary>
        /// The default constructor leaves this at the enum default, Minimum.
        /// </summary>
        private type filtertype;
        /// <summary>
        /// Window side; Apply uses size &gt;&gt; 1 as the reach, so 3 gives a 3x3 window and an
        /// even 4 behaves like 5x5.
        /// </summary>
        private int size;
        private float factor;

        /// <summary>
        /// Set the FilterType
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
        /// Set the window size
        /// </summary>
        public int KernelSize
        {
            set { size = value; }
        }

        /// <summary>
        /// Set the factor
        /// </summary>
        public float Factor
        {
            set { factor = value; }
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="Median"/> class.
        /// </summary>
        public Median()
        {
            factor = 1.0f;
            size = 3;
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="Median"/> class.
        /// </summary>
        public Median(float Factor, int Size, type Filtertype)
        {
            // Arguments are stored unchecked; a size of 0 or 1 gives halfSize 0, so each pixel is
            // compared only with itself and the image is copied.
            factor = Factor;
            size = Size;
            filtertype = Filtertype;
        }

        /// <summary>
        /// Apply filter to an image
        /// </summary>
        unsafe public Bitmap Apply(Bitmap srcImg)
        {
            // get image dimension
            int width = srcImg.Width;
            int height = srcImg.Height;

            // lock source bitmap data
            PixelFormat pixfmt = (srcImg.PixelFormat == PixelFormat.Format8bppIndexed) ? PixelFormat.Format8bppIndexed : PixelFormat.Format24bppRgb;
            // Formats other than 8-bit indexed are locked as 24-bit RGB, so LockBits converts them
            // for reading.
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
            // Padding after each destination row; the source pointer never moves, since it is
            // indexed directly by row and column.
            int dstOffset = dstData.Stride - ((pixfmt == PixelFormat.Format8bppIndexed) ? width : (width * 3));

            int x, y, i, j;
            // For size 3, halfSize is 1, so rows y-1..y+1 and columns x-1..x+1 are scanned; at the
            // top-left corner only the 2x2 block inside the image counts.
            int halfSize = size >> 1;

            // do the processing job
            byte* src = (byte*)srcData.Scan0.ToPointer();
            byte* dst = (byte*)dstData.Scan0.ToPointer();
            byte* temp;
            byte minR, maxR, minG, maxG, minB, maxB;
            byte current;

            if (pixfmt == PixelFormat.Format8bppIndexed)
            {
                // grayscale image processing
                for (y = 0; y < height; y++)
                {
                    for (x = 0; x < width; x++)
                    {
                        // Starting the minimum at 255 and the maximum at 0 lets the first pixel
                        // seen replace both; for a non-negative size the centre pixel is always
                        // inside the image, so the result is a real pixel value.
                        minG = 255;
                        maxG = 0;

                        // for each kernel row
                        for (i = y - halfSize; i <= y + halfSize; i++)
                        {
                            // skip row
                            if (i < 0)
                                continue;

                            // Rows are visited in increasing order, so once one is below the image
                            // all later ones are too.
                            if (i >= height)
                                break;

                            // for each kernel pixel
                            for (j = x - halfSize; j <= x + halfSize; j++)
                            {
                                // skip pixel
                                if (j < 0)
                                    continue;

                                // Columns past the right edge are skipped rather than ending the
                                // loop; columns left of the image were skipped just above.
                                if (j < width)
                                {
                                    // Absolute address of row i, column j in the 8-bit source.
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

                        *dst = (filtertype == type.Minimum) ? (minG) : (maxG);

                        ++dst;
                    }

                    // Skips the row padding so dst starts the next row.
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
                        // Each channel keeps its own extremes. With Minimum, neighbours (R,G,B) =
                        // (10,200,50) and (90,20,60) give (10,20,50), a colour that neither pixel
                        // has.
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

                            // for each kernel pixel
                            for (j = x - halfSize; j <= x + halfSize; j++)
                            {
                                // skip pixel
                                if (j < 0)
                                    continue;

                                if (j < width)
                                {
                                    // Start of pixel (i, j); 24-bit pixels are stored blue, green,
                                    // red, so temp[2] is red and temp[0] blue.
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

                        // The same FilterType test picks one extreme per channel for all three
                        // bytes.
                        dst[2] = (filtertype == type.Minimum) ? (minR) : (maxR);
                        dst[1] = (filtertype == type.Minimum) ? (minG) : (maxG);
                        dst[0] = (filtertype == type.Minimum) ? (minB) : (maxB);

                        dst += 3;
                    }

                    dst += dstOffset;
                }
            }

            // unlock both images
            dstImg.UnlockBits(dstData);
            // Both bitmaps are unlocked before the new one is returned to the caller.
            srcImg.UnlockBits(srcData);

            return dstImg;
        }
    }
}
