/*
 * Holds Gaussian blur settings (radius, channel mask, copy flag, area) and builds a
 * one-dimensional integer Gaussian kernel. ConvoluteDimension applies that kernel along either the
 * rows or the columns of a 24-bit copy of the chosen area. The kernel lives in static fields, so
 * SetRadius must run before ConvoluteDimension, and every instance shares the kernel built last.
 */
using System;
using System.Drawing;
using System.Drawing.Imaging;
using AForge.Imaging;
using AForge.Imaging.Filters;

namespace NetImgLib.Filters
{
	/// <summary>
	/// Gaussian blur filter.
	/// </summary>
	/// 
	public partial class GaussianBlur : IFilter
	{
		private float PixRadious;
		private ChannelFlag channel;
		private bool bCopy;
		private Rectangle pRect;
		/// <summary>
		/// Kernel length last set by SetRadius; it is 0 after a rejected radius, which makes
		/// ConvoluteDimension return a plain 24-bit copy of the area.
		/// </summary>
		private static int m_Dim = 0;
		private static int m_MaxDim = 251;
		private static int [] m_FilterVector;
		private static int m_Denominator = 0;
		/// <summary>
		/// Checked after every line; when true the pass stops early and returns a partly filled
		/// bitmap.
		/// </summary>
		private static bool m_bStop = false;
		public float Radious
		{
			get { return PixRadious; }
			set { PixRadious = value; }
		}
		public ChannelFlag Channel
		{
			get { return channel; }
			set { channel = value; }
		}
		public bool ChannelCopy
		{
			get { return bCopy; }
			set { bCopy = value; }
		}
		public Rectangle Area
		{
			get { return pRect; }
			set { pRect = value; }
		}



		public GaussianBlur( )
		{
			PixRadious = 1.0f;
			channel = ChannelFlag.PlaneAll;
			bCopy = true;
		}

		public GaussianBlur( float radious, ChannelFlag chann, bool copy , Rectangle area  )
		{
			PixRadious = radious;
			channel = chann;
			bCopy = copy;
			pRect = area;
		}

		/// <summary>
		/// For radius 1: dim = 6, made odd to 7, half 3, sigma term 2, sq = e^4.5 which is about
		/// 90, so the centre tap is 90 and its neighbours are 54 and then 12 on each side.
		/// </summary>
		private static bool SetRadius( double radius )
		{	
			m_Dim = 0;

			UInt32 dim = ( UInt32 )( ( ( 5.0d * radius ) + 1.0d ) );

			// Radii of 50.2 or more would need more than m_MaxDim taps and are rejected with m_Dim
			// still 0.
			if( dim > m_MaxDim )
			{	return false;
			}

			dim |= (UInt32)( 1 );

			m_Dim = (int)dim;

			if( m_Dim == 0 )
			{
				return true;
			}

			m_FilterVector = new int [ m_Dim ];

			dim >>= 1;

			double dSigma = 2d * radius * radius;
			// Scaling by e^(half²/2r²) brings the outermost tap to about 1 before truncation, so
			// the integer taps keep precision; m_Denominator ends as the divisor for a full
			// window.
			double sq = Math.Exp( (double)( dim * dim ) / dSigma );

			m_Denominator = (int)sq;
			m_FilterVector[ dim ] = m_Denominator;

			for( UInt32 ix = 1 ; ix <= dim ; ++ix )
			{
				int v1 = - (int)( ix * ix );

				int v2 = (int)( sq * Math.Exp( (float)v1 / dSigma ) );

				m_FilterVector[ dim - ix ] = v2;
				m_FilterVector[ dim + ix ] = v2;

				m_Denominator += ( v2 + v2 );
			}

			return true;
		}
		/// <summary>
		/// Blurs one direction of the area-cropped image into a new 24-bit bitmap that the caller
		/// owns. bHorizontal picks rows or columns, and channels whose bit is off in chann are
		/// copied when bCopy is true.
		/// </summary>
		unsafe private static Bitmap ConvoluteDimension( Bitmap pSrc , Rectangle pRect , ChannelFlag chann , bool bHorizontal , bool bCopy )
		{
			UInt32	planes = (UInt32) chann;

			Rectangle area = new Rectangle( 0 , 0 , pSrc.Width , pSrc.Height );
			area.Intersect( pRect );

			if( m_Dim <= 1 )
			{
				return pSrc.Clone( area  , PixelFormat.Format24bppRgb );
			}

			BitmapData src = pSrc.LockBits( area ,  
										  ImageLockMode.ReadOnly , 
										  PixelFormat.Format24bppRgb );

		UInt32 dimHalf = (UInt32)( m_Dim >> 1);

			//alloc new
			Bitmap pDes = new Bitmap( area.Width , area.Height , PixelFormat.Format24bppRgb );

			if( pDes == null )
			{	
				pSrc.UnlockBits(src);
				return null;
			}

			area.X =  0;
			area.Y =  0;

			BitmapData des = pDes.LockBits( area ,
										  ImageLockMode.ReadWrite , 
										  PixelFormat.Format24bppRgb );

			if( des == null )
			{
				pSrc.UnlockBits(src);
				return null;
			}

			byte* srcPtr = (byte*)(void*)src.Scan0;
			byte* desPtr = (byte*)(void*)des.Scan0;

			UInt32 point;
			UInt32 stop;
			UInt32 inc;
			UInt32 inc2;
			UInt32 stride;
			UInt32 stride2;
			
			if( bHorizontal == true  )
			{
				// A line is a row when horizontal and a column otherwise: point counts the lines,
				// stop is the samples per line, inc steps along a line and stride moves to the
				// next line.
				point = (UInt32)des.Height;
				stop = (UInt32)des.Width;
				inc = 3;
				inc2 = 3;
				stride = (UInt32)src.Stride;
				stride2 = (UInt32)des.Stride;
			}
			else
			{
				point = (UInt32)des.Width;
				stop = (UInt32)des.Height;
				inc = (UInt32)src.Stride;
				inc2 = (UInt32)des.Stride;
				stride = 3;
				stride2 = 3;
			}

			UInt32 dimOffset = 0;
			int midDenominator = m_Denominator;
			// A kernel wider than the line is trimmed to its centre taps. For 7 taps on a 4-pixel
			// line: dimOffset 1, dimHalf 2, and midDenominator sums taps 1 to 5.
			if( dimHalf > ( stop >> 1 ) )
			{
				dimOffset = dimHalf - ( stop >> 1 );
				dimHalf = stop >> 1 ;
				midDenominator = 0;
				for( UInt32 k = dimOffset ; k <= dimOffset + 2 * dimHalf ; ++k )
				{
					midDenominator += m_FilterVector[ k ];
				}
			}

			for( int p = 0 ; p < 3 ; ++p, ++srcPtr, ++desPtr )
			{
				// The lowest remaining bit of chann selects the current byte plane, starting with
				// blue in 24-bit memory order.
				bool bBlur = ( ( planes & 1 ) > 0 );

				planes >>= 1;

				byte* srcTmpPtr = srcPtr ;
				byte* desTmpPtr = desPtr ;

				if( bBlur == true )
				{	
					for( UInt32 ix = 0 ; ix < point ; ++ix )
					{
						byte* pDesT = desTmpPtr;		
					
						UInt32 till;

						// Near the start of a line the window is cut off, so the result is divided
						// by val1, the sum of the taps actually used.
						for( till = 0 ; till < dimHalf ; ++ till  )
						{
							int tap = (int)( dimOffset + dimHalf - till );
							UInt32 end = till + dimHalf;

							if( end > stop )
							{
								end = stop;
							}

							int val1 = 0;
							int val2 = 0;
							byte* pTmp = srcTmpPtr;

							for( UInt32 iy = 0 ; iy < end ; ++ iy )
							{
								val1 += m_FilterVector[ tap ];
								val2 += m_FilterVector[ tap ] * ( pTmp[0] );

								pTmp += inc;
								tap += 1;
							}

							if( val1 != 0 )
							{
								val2 /= ( val1 );
							}

							pDesT[0]  = (byte)( val2 );

							
							pDesT += inc2;
						}


						// Full windows divide by the precomputed midDenominator.
						for( ; till < (stop - dimHalf) ; ++till )
						{
							int tap = (int)dimOffset ; 
							int val2 = 0;

							UInt32 startIndex = till - dimHalf;

							byte* pTmp = srcTmpPtr + (startIndex * inc );

							for( UInt32 stepindex = startIndex ; stepindex <= till + dimHalf ; ++stepindex )
							{
								val2 += m_FilterVector[ tap ] * ( pTmp[0] );
								tap += 1;
								pTmp += inc;
							}
							val2 /= midDenominator;
							pDesT[0]  = (byte)( val2 );
							pDesT += inc2;
						}

						// The end of the line is renormalized the same way as the start.
						for( ; till < stop; ++till )
						{
							int tap = (int)dimOffset ;
							int val1 = 0 ;
							int val2 = 0 ;

							int startIndex = (int)( till - dimHalf );
							if( startIndex < 0 )
							{
								startIndex = 0;
							}

							byte* pTmp = srcTmpPtr + ( startIndex * inc );

							for( int iy = startIndex ; iy < stop ; ++ iy  )
							{
								val1 += m_FilterVector[tap];
								val2 += m_FilterVector[tap] * ( pTmp[0] );
								tap += 1;

								pTmp += inc;
							}

							if( val1 != 0 )
							{
								val2 /= val1;
							}

							pDesT[0]  = (byte)( val2 );
							pDesT += inc2;
						}

						if( m_bStop == true )
						{
							break;
						}

						srcTmpPtr += stride;
						desTmpPtr += stride2;
					}

					if( m_bStop == true )
					{
						break;
					}
				}
				else if( bCopy == true )
				{
					// Unselected planes are copied byte for byte; with bCopy false they are left
					// unwritten.
					for( UInt32 ix = 0 ; ix < point ; ++ix )
					{
						byte* pTmpSrc = srcTmpPtr;
						byte* pTmpDes = desTmpPtr;

						for( UInt32 iy = 0 ; iy < stop ; ++ iy )
						{
							pTmpDes[0] = pTmpSrc[0];
							pTmpSrc += inc;
							pTmpDes += inc2;
						}

						if( m_bStop == true )
						{
							break;
						}
						srcTmpPtr += stride;
						desTmpPtr += stride2;
					}

					if( m_bStop == true )
					{
						break;
					}
				}
			}
			pDes.UnlockBits(des);
			pSrc.UnlockBits(src);

			return pDes;
		}
	}
}
