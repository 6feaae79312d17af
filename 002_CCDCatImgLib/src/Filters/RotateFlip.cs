/*
 * Mirrors or rotates an image by copying every sample to its new position in a fresh image of the
 * same depth. Apply dispatches on RotateFlipMethod to a private routine for each enum value. Each
 * routine walks the source in memory order with a running index z and keeps the planes of a pixel
 * together. The destination index comes from the mirrored or swapped row and column. The 90° and
 * 270° rotations swap width and height. Apply with a rectangle cuts the region out with
 * Clone(rect), even when it covers the whole image, and transforms that.
 */
using System.Drawing;
using System.Drawing.Imaging;
using System.Drawing.Drawing2D;
using System.Windows.Forms;


namespace CCDCatImgLib.Filters
{
	/// <summary>
    /// This filter return the Original image whith RotateFlip
    /// </summary>
	public class RotateFlip:IFilter
	{
        public enum RotateFlipType { RotateNoneFlipX, RotateNoneFlipY,
                                     Rotate90FlipNone, Rotate270FlipNone,
                                     Rotate180FlipNone };

        /// <summary>
        /// The parameterless constructor leaves this at the enum default, RotateNoneFlipX, the
        /// first member.
        /// </summary>
        private RotateFlipType rotateflipmethod;

        #region Propiedades
        public RotateFlipType RotateFlipMethod
        {
            get { return rotateflipmethod; }
            set { rotateflipmethod = value; }
        }
        #endregion

        #region Constructores
        public RotateFlip( RotateFlipType rotatemethod)
		{
			rotateflipmethod=rotatemethod;
		}

        public RotateFlip()
		{
		}
        #endregion

        #region Métodos Públicos
        public RGBImage Apply(RGBImage srcImg)
        {
            switch (rotateflipmethod)
            {
                case RotateFlipType.RotateNoneFlipX:
                    return RotateNoneFlipX(srcImg);

                case RotateFlipType.RotateNoneFlipY:
                    return RotateNoneFlipY(srcImg);

                case RotateFlipType.Rotate90FlipNone:
                    return Rotate90FlipNone(srcImg);

                case RotateFlipType.Rotate270FlipNone:
                    return Rotate270FlipNone(srcImg);

                case RotateFlipType.Rotate180FlipNone:
                    return Rotate180FlipNone(srcImg);
            }

            // A value outside the five members falls through to an unchanged copy.
            return (RGBImage)srcImg.Clone();
        }

        /// <summary>
        /// Invierte en el eje de las X
        /// </summary>
        /// <param name="srcImg">Imagen source</param>
        /// <returns></returns>
        private RGBImage RotateNoneFlipX(RGBImage srcImg)
        {
            int Width = srcImg.Width;
            int Height = srcImg.Height;
            RGBImage destImg = new RGBImage(Width, Height,srcImg.ColorPlanes);
            destImg.Depth = srcImg.Depth;
            int xStride = srcImg.Stride;
            int destCol;
            int index, destindex;
            int colorplanes = srcImg.ColorPlanes;

            for (int i = 0, z = 0; i < Height; i++)
            {
                // Column j of row i lands in column Width − 1 − j of the same row. With Width 4,
                // column 0 goes to 3 and column 3 to 0.
                destCol = Width;
                index = i * xStride;
                for (int j = 0; j < Width; j++)
                {
                    destCol--;
                    destindex = index + (destCol * colorplanes);

                    for (int a = 0; a < colorplanes; a++, z++)
                    {
                        destImg.Data[destindex+a] = srcImg.Data[z];
                    }
                }
            }

            return destImg;
        }

        /// <summary>
        /// invierte en el eje de las Y
        /// </summary>
        /// <param name="srcImg">Imagen Source</param>
        /// <returns></returns>
        private RGBImage RotateNoneFlipY(RGBImage srcImg)
        {
            int Width = srcImg.Width;
            int Height = srcImg.Height;
            RGBImage destImg = new RGBImage(Width, Height, srcImg.ColorPlanes);
            destImg.Depth = srcImg.Depth;
            int xStride = srcImg.Stride;
            int destRow;
            int index, destindex;
            int colorplanes = srcImg.ColorPlanes;

            // Row i lands in row Height − 1 − i, and columns keep their place.
            destRow = Height;
            for (int i = 0, z = 0; i < Height; i++)
            {
                destRow--;
                index = destRow * xStride;
                for (int j = 0; j < Width; j++)
                {
                    destindex = index + (j * colorplanes);

                    for (int a = 0; a < colorplanes; a++, z++)
                    {
                        destImg.Data[destindex+a] = srcImg.Data[z];
                    }
                }
            }
            return destImg;
        }

        /// <summary>
        /// Rota en -90º
        /// </summary>
        /// <param name="srcImg">Imagen Source</param>
        private RGBImage Rotate270FlipNone(RGBImage srcImg)
        {
            int Width = srcImg.Width;
            int Height = srcImg.Height;
            // The destination is Height wide and Width tall, so row offsets use its own Stride.
            RGBImage destImg = new RGBImage(Height, Width, srcImg.ColorPlanes);
            destImg.Depth = srcImg.Depth;
            int xStride = destImg.Stride;
            int destRow;
            int index, destindex;
            int colorplanes = srcImg.ColorPlanes;

            for (int i = 0, z = 0; i < Height; i++)
            {
                // Source row i becomes destination column i, and source column j becomes
                // destination row Width − 1 − j. For a 3×2 source, the top-left pixel lands at row
                // 2, column 0, the bottom-left corner, which is a quarter turn counter-clockwise.
                index = i * colorplanes;
                destRow = Width;
                for (int j = 0; j < Width; j++)
                {
                    destRow--;
                    destindex =(destRow * xStride) + index;

                    for (int a = 0; a < colorplanes; a++,z++)
                    {
                        destImg.Data[destindex + a] = srcImg.Data[z];
                    }
                }
            }

            return destImg;
        }

        /// <summary>
        /// rota en 90º
        /// </summary>
        /// <param name="srcImg">Imagen Source</param>        
        /// <returns>Imagen Rotada</returns>
        private RGBImage Rotate90FlipNone(RGBImage srcImg)
        {
            int Width = srcImg.Width;
            int Height = srcImg.Height;
            // Width and height swap here, as in the 270° case, and row offsets use the
            // destination's Stride.
            RGBImage destImg = new RGBImage(Height, Width, srcImg.ColorPlanes);
            destImg.Depth = srcImg.Depth;
            int xStride = destImg.Stride;
            int destCol;
            int index, destindex;
            int colorplanes = srcImg.ColorPlanes;

            // Source row i becomes destination column Height − 1 − i, and source column j becomes
            // destination row j. For a 3×2 source, the top-left pixel lands at row 0, column 1,
            // the top-right corner, which is a quarter turn clockwise.
            destCol = Height;
            for (int i = 0, z = 0; i < Height; i++)
            {
                destCol--;
                index = colorplanes * destCol;
                for (int j = 0; j < Width; j++)
                {
                    destindex = j * xStride + index;
                    for (int a = 0; a < colorplanes; a++,z++)
                    {
                        destImg.Data[destindex + a] = srcImg.Data[z];
                    }
                }
            }
            return destImg;
        }

        /// <summary>
        /// Rota 180º
        /// </summary>
        /// <param name="srcImg">Imagen Source</param>
        private RGBImage Rotate180FlipNone(RGBImage srcImg)
        {
            int Width = srcImg.Width;
            int Height = srcImg.Height;
            RGBImage destImg = new RGBImage(Width, Height, srcImg.ColorPlanes);
            destImg.Depth = srcImg.Depth;
            int xStride = srcImg.Stride;
            int destCol, destRow;
            int index, destindex;
            int colorplanes = srcImg.ColorPlanes;

            // Both row and column are mirrored, so (i, j) goes to (Height − 1 − i, Width − 1 − j)
            // and top-left becomes bottom-right.
            destRow = Height;
            for (int i = 0, z = 0; i < Height; i++)
            {
                destCol = Width;
                destRow--;
                index = destRow * xStride;
                for (int j = 0; j < Width; j++)
                {
                    destCol--;
                    destindex = index +(destCol * colorplanes);
                    for (int a = 0; a < colorplanes; a++,z++)
                    {
                        destImg.Data[destindex + a] = srcImg.Data[z];
                    }
                }
            }
            return destImg;
        }

        public RGBImage Apply(RGBImage srcImg, Rectangle rect)
        {
            // The cropped copy goes through the dispatch above, so the rectangle fixes the size
            // before any rotation swaps width and height.
            return Apply((RGBImage)srcImg.Clone(rect));
        }
        #endregion
	}
}
