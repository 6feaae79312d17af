using System;
using System.Drawing;

namespace CCDCatImgLib.Filters
{
	/// <summary>
	/// Gaussian blurring filter.
	/// </summary>
	/// 
	public class GaussianBlur : IFilter
	{
		/// <summary>
		/// Radius passed to SetRadius on each Apply.
		/// </summary>
		private float PixRadious;
        

		/// <summary>
		/// Radious value of Pixels to pass on algoritm.This value is 1 by default
		/// </summary>
		public float Radious
		{
			get { return PixRadious; }
			set { PixRadious = value; }
		}
		
		/// <summary>
		/// Initializes a new instance of the <see cref="GaussianBlur"/> class.
		/// </summary>
		public GaussianBlur()
		{
			PixRadious = 1;
		}

		/// <summary>
		/// Initializes a new instance of the <see cref="GaussianBlur"/> class with the 
		/// specified Radious.
		/// </summary>
		public GaussianBlur( float radious )
		{
			PixRadious=radious;
		}

		/// <summary>
		/// The kernel state is static and rebuilt on every Apply, so all instances share it and the
		/// last radius set wins.
		/// </summary>
		private static int m_Denominator = 0;
		private static int m_Dim = 0;
		private static float[] m_FilterVector;
		/// <summary>
		/// Widest kernel accepted. A radius whose 5 * radius + 1 exceeds this is rejected.
		/// </summary>
		private static int m_MaxDim = 251; // Masimum Value of float array

		private static bool SetRadius( double radius )
		{
			m_Dim=0;
			// Kernel width is 5 * radius + 1, truncated. For example, radius 1 gives 6, which
			// becomes 7 below, with a half-width of 3.
			uint dim = (uint) ( ( 5.0 * radius ) + 1 );
			if ( dim > m_MaxDim ) 
			{ 
				return( false ); 
			}
			// Setting bit 0 makes the width odd, so the kernel has a centre tap.
			dim |= (uint) 0x01;
			m_Dim=(int) dim;
			if ( m_Dim == 0 ) 
			{ 
				return( true ); 
			}
			m_FilterVector = new float[m_Dim];
			dim /= 2;
			double sig2 = 2.0 * radius * radius;
			// g = exp(half² / 2r²) scales the taps so the outermost is about 1 and the centre is
			// g. For example, radius 1 gives g = exp(4.5), about 90, and the next taps are about
			// 54.
			double g=Math.Exp( (double) ( dim * dim ) / sig2 );
			// The weights are truncated to integers. m_Denominator is their sum and normalises
			// full windows.
			m_Denominator=(int) g;
			m_FilterVector[dim] = (float) m_Denominator;
			for ( uint j = 1; j <= dim; j++ )
			{
				int h = -( (int) ( j * j ) );
				int g2=(int) ( g * Math.Exp( h / sig2 ) );
				m_FilterVector[ dim - j ] = (float) g2;
				m_FilterVector[ dim + j ] = (float) g2;
				m_Denominator+=2 * g2;
			}

			return(true);
		}

        /// <summary>
        /// One 1-D pass along lines of the image. Apply runs the vertical pass first, then the
        /// horizontal one.
        /// </summary>
        private static RGBImage ConvoluteDimension(RGBImage srcImg, Rectangle rect, bool bVertical)
        {
            Rectangle aRect;
            // Establish the rectangle
            if ((rect.Width == srcImg.Width) && (rect.Height == srcImg.Height))
            {
                aRect = new Rectangle(0, 0, srcImg.Width, srcImg.Height);
            }
            else
            {
                aRect = rect;
            }

            // A width of 1 makes this a plain copy; any radius below 0.2 gives that width.
            if (m_Dim <= 1)
            {
                return (RGBImage)srcImg.Clone(aRect);

            }
            RGBImage tempImg;
            if ((rect.Width == srcImg.Width) && (rect.Height == srcImg.Height))
            {
                tempImg = (RGBImage)srcImg.Clone();
            }
            else
            {
                tempImg = (RGBImage)srcImg.Clone(rect);
            }

            // get order
            uint order = (uint)(m_Dim / 2);

            int colorplanes = tempImg.ColorPlanes;
            RGBImage dstImg = new RGBImage(aRect.Width, aRect.Height, tempImg.ColorPlanes);
            dstImg.Depth = tempImg.Depth;
            if (dstImg == null) return null;


            uint ydim;
            uint xdim;

            uint p;
            uint q;

            uint rowBytes;
            uint Bytes;

            // p and q are the steps between successive taps in source and destination. rowBytes
            // and Bytes are the steps between successive lines.
            if (bVertical)
            {
                ydim = (uint)dstImg.Width;
                xdim = (uint)dstImg.Height;

                rowBytes = (uint)colorplanes; // BytesPerPixel
                Bytes = (uint)colorplanes;

                p = (uint)(tempImg.Width * tempImg.ColorPlanes);
                q = (uint)(dstImg.Width * tempImg.ColorPlanes);
            }
            else
            {
                ydim = (uint)dstImg.Height;
                xdim = (uint)dstImg.Width; ;

                rowBytes = (uint)(tempImg.Width * tempImg.ColorPlanes);
                Bytes = (uint)(dstImg.Width * tempImg.ColorPlanes);
                p = (uint)colorplanes;
                q = (uint)colorplanes;
            }



            // The half-width is capped at half the line length, keeping the leading-edge, interior
            // and trailing-edge segments inside the line. offset keeps the taps used centred on the
            // kernel's middle tap, and denominator is their sum.
            uint offset = 0;
            float denominator = m_Denominator;
            if (order > (xdim / 2))
            {
                offset = order - xdim / 2;
                order = xdim / 2;
                denominator = 0;
                for (uint k = offset; k <= offset + 2 * order; k++)
                {
                    denominator += m_FilterVector[k];
                }
            }

            uint srcIdx = 0;
            uint dstIdx = 0;

            // Each plane is filtered separately, and the starting offset moves by one value per
            // plane.
            for (int c=0; c<colorplanes; c++)
            {
                uint inpixelsIdx = srcIdx;
                uint outpixelsIdx = dstIdx;

                for (uint i = 0; i < ydim; i++)
                {
                    uint outindexIdx = outpixelsIdx;

                    // First Case, Grab image pixels propierly.
                    for (uint j = 0; j < order; j++)
                    {
                        // Leading edge: v2 skips the taps that would fall before the line start,
                        // and the sum is divided by the weights actually used.
                        uint v2 = offset + order - j;
                        uint v3 = j + order;

                        if (v3>xdim)
                        {
                            v3=xdim;
                        }
                        float scale=0.0f;
                        float sum=0.0f;
                        uint probe=inpixelsIdx;
                        for (uint u=0; u<v3; u++ )
                        {
                            scale += m_FilterVector[v2];
                            sum += m_FilterVector[v2++] * tempImg.Data[probe];
                            probe += p;

                        }
                        if (scale != 0.0f)
                        {
                            sum /= scale;
                        }
                        dstImg.Data[outindexIdx]=sum;
                        outindexIdx+=q;

                       
                    }

                    // Interior: a full window of taps, normalised by the sum of its weights.
                    for (uint j=order; j<xdim-order; j++)
                    {
                        uint count = offset;
                        float sum = 0.0f;
                        uint vj = j - order;
                        uint probe = inpixelsIdx + (vj*p);

                        for (uint u=vj; u<= j+order; u++)
                        {
                            sum += m_FilterVector[count++] * tempImg.Data[probe];
                            probe += p;
                        }

                        sum /= denominator;
                        dstImg.Data[outindexIdx] = sum;
                        outindexIdx += q;
                    }

                    // Trailing edge: the window stops at the line end and is normalised by the
                    // weights used.
                    for (uint j = xdim-order; j < xdim; j++)
                    {
                        uint CurrentCount = offset;
                        float scale = 0.0f;
                        float sum = 0.0f;
                        uint vj = j - order;

                        if (vj < 0) 
                        {
                            vj = 0;
                        }
                        uint probe = inpixelsIdx + (vj * p);
                        for (uint u = vj; u < xdim; u++)
                        {
                            scale += m_FilterVector[CurrentCount];
                            sum += m_FilterVector[CurrentCount++] * tempImg.Data[probe];
                            probe += p;
                        }
                        if (scale != 0.0f)
                        {
                            sum /= scale;
                        }
                        dstImg.Data[outindexIdx] = sum;
                        outindexIdx += q;
                    }
                    // Advance to the next line in source and destination.
                    inpixelsIdx += rowBytes;
                    outpixelsIdx += Bytes;

                }

                srcIdx += 1;
                dstIdx += 1;
            }
            // The source clone is released. dstImg belongs to the caller.
            tempImg.Dispose();
            return dstImg;
        }

		#region IFilter Members

		/// <summary>
		/// Apply filter to an image.
		/// </summary>
		/// 
		/// <param name="srcImg">Source image.</param>
		/// <param name="rect">Aplied rectangule.</param>
		/// <returns>Resulting image.</returns>
		/// 

		public RGBImage Apply( RGBImage srcImg, Rectangle rect )
		{
			// set radious
			if ( !SetRadius( PixRadious ) ) 
			{ 
				// Returns before touching the image when SetRadius rejects the radius.
				return null; 
			}

			// Convolution
			RGBImage im1 = ConvoluteDimension( srcImg, rect, true ); // y axis
			// The second pass covers all of im1, since im1 already has rect's size.
			return ConvoluteDimension( im1, new Rectangle( 0, 0, im1.Width, im1.Height ), false ); // x axis
		}

		/// <summary>
		/// Apply filter to an image.
		/// </summary>
		/// 
		/// <param name="srcImg">Source image.</param>
		/// 
		/// <returns>Resulting image.</returns>
		/// 
		public RGBImage Apply( RGBImage srcImg )
		{
            return Apply(srcImg, new Rectangle(0, 0, srcImg.Width, srcImg.Height));
		}
		#endregion
	}
}
