/*
 * Holds an image as three float planes indexed [row, column], scaling pixel bytes into 0..1 when
 * read from a GDI+ bitmap and scaling back with clamping to 0..255 when written out. FromBitmap or
 * the (width, height) constructor creates the planes, and the other methods then change them in
 * place. Means and extremes are stored in fields that the methods read right after calling Info().
 * Grey images use only the R plane in both directions, so G and B stay at zero after loading one.
 */
using System;
using System.Drawing;
using System.Drawing.Imaging;
using AForge;
using AForge.Imaging;
using AForge.Imaging.Filters;
using AForge.Math;

namespace NetImgLib.Imaging
{
	public partial class RealRGBImage:ICloneable
	{
		// image data storage ( R, G and B channels)
		private float[,]	dataR;
		private float[,]	dataG;
		private float[,]	dataB;

		// keep track of max values
		private float[,] maxdataR;
		private float[,] maxdataG;
		private float[,] maxdataB;
		
		// do we reject max/min ?
		private bool	rejectmaxmin = false;

		// image size
		private	int				width;
		private	int				height;

		// image format
		private	bool			greyImage;

		// channels mean
		private float			meanR;
		private float			maxR;
		private float			minR;

		private float			meanG;
		private float			maxG;
		private float			minG;

		private float			meanB;
		private float			maxB;
		private float			minB;

		// channels standard deviation
		private float			sigmaR;
		private float			sigmaG;
		private float			sigmaB;

		private Point			maxLocation;


		#region Public properties

		// Width property
		public int Width
		{
			get { return width; }
		}
		// Height property
		public int Height
		{
			get { return height; }
		}
		// IsGrey property
		public bool IsGrey
		{
			get { return greyImage; }
		}
		// DataR property
		public float[,] DataR
		{
			get
			{
				return dataR;
			}
			// The setter replaces the array without touching width or height, so any array
			// assigned here must be [height, width] for the loops in the other methods to match
			// it.
			set
			{
				dataR=value;
			}
		}


		// DataG property
		public float[,] DataG
		{
			get
			{
				return dataG;
			}
			set
			{
				dataG=value;
			}
		}


		// DataB property
		public float[,] DataB
		{
			get
			{
				return dataB;
			}
			set
			{
				dataB=value;
			}
		}
		// MeanR property
		public float MeanR
		{
			get { return meanR; }
		}
		// MeanG property
		public float MeanG
		{
			get { return meanG; }
		}
		// MeanB property
		public float MeanB
		{
			get { return meanB; }
		}
		// MinR property
		public float MinR
		{
			get { return minR; }
		}
		// MinG property
		public float MinG
		{
			get { return minG; }
		}
		// MinB property
		public float MinB
		{
			get { return minB; }
		}
		// MaxR property
		public float MaxR
		{
			get { return maxR; }
		}
		// MaxG property
		public float MaxG
		{
			get { return maxG; }
		}
		// MaxB property
		public float MaxB
		{
			get { return maxB; }
		}
		// MaxLocation property
		public Point MaxLocation
		{
			get { return maxLocation; }
		}

		#endregion
		#region Implementing IClonable interface

		/// <summary>
		/// The copy gets fresh arrays of the same shape with every R, G and B value copied, so
		/// later in-place edits on one image do not reach the other.
		/// </summary>
		public object Clone() 
		{
			RealRGBImage	newImage = new RealRGBImage();

			// new arrays
			float[,] dataRNew = new float[height, width];
			float[,] dataGNew = new float[height, width];
			float[,] dataBNew = new float[height, width];

			// copy properties
			newImage.dataR	=	dataRNew;
			newImage.dataG	=	dataGNew;
			newImage.dataB	=	dataBNew;
			newImage.width				=	width;
			newImage.height				=	height;
			newImage.greyImage			=	greyImage;

			newImage.meanR				=	meanR;
			newImage.meanG				=	meanG;
			newImage.meanB				=	meanB;

			newImage.minR				=	minR;
			newImage.minG				=	minG;
			newImage.minB				=	minB;

			newImage.maxR				=	maxR;
			newImage.maxG				=	maxG;
			newImage.maxB				=	maxB;

			newImage.sigmaR				=	sigmaR;
			newImage.sigmaG				=	sigmaG;
			newImage.sigmaB				=	sigmaB;

			newImage.rejectmaxmin		=	rejectmaxmin;

			// copy image data
			for (int y = 0; y < height; y++)
			{
				for (int x = 0; x < width; x++)
				{
					dataRNew[y, x] = dataR[y, x];
					dataGNew[y, x] = dataG[y, x];
					dataBNew[y, x] = dataB[y, x];
				}
			}
			return newImage;
		}
		#endregion

		// convert color bitmap to real r g b image
		public unsafe RealRGBImage FromBitmap(Bitmap srcImg)
		{
			// Ignores the instance it is called on and returns a new image, hence the im =
			// im.FromBitmap(bmp) pattern. Only an 8bpp indexed source counts as grey; any other
			// format is locked as 24bpp RGB, so GDI+ converts it while reading.
			int width = srcImg.Width;
			int height = srcImg.Height;
			bool greyScaleImg = (srcImg.PixelFormat == PixelFormat.Format8bppIndexed);

			RealRGBImage ret = new RealRGBImage();
			float[,] r	=	new float[height, width];
			float[,] g	=	new float[height, width];
			float[,] b	=	new float[height, width];

			ret.dataR = r;
			ret.dataG = g;
			ret.dataB = b;

			ret.width = width; ret.height = height; 
			ret.greyImage = greyScaleImg;
			ret.rejectmaxmin=false;

			// lock source bitmap data
			BitmapData dataSrc = srcImg.LockBits(
				new Rectangle( 0, 0, width, height ),
				ImageLockMode.ReadOnly, greyScaleImg ? PixelFormat.Format8bppIndexed : PixelFormat.Format24bppRgb );

			// Skip from the end of one row's pixels to the start of the next; e.g. width 5 at
			// 24bpp is 15 bytes, padded to a stride of 16, so the offset is 1.
			int srcOffset = dataSrc.Stride - (greyScaleImg ? width : width * 3 );

			byte* src = (byte*) dataSrc.Scan0.ToPointer( );

			// do the job
			if (greyScaleImg)
			{
				// grayscale images
				for (int y = 0; y < height; y++)
				{
					for (int x = 0; x < width; x++)
					{

						// Byte 128 becomes about 0.502; only the R plane is filled for grey input.
						r[y, x] = *src / (float)byte.MaxValue;
						++src;
					}
					src	+= srcOffset;
				}
			}
			else
			{
				// 24 BPP images
				for (int y = 0; y < height; y++)
				{
					for (int x = 0; x < width; x++, src+=3)
					{
						// 24bpp pixels are stored in B, G, R byte order, hence src+2 for red.
						r[y, x] = *(src+2) / (float)byte.MaxValue;
						g[y, x] = *(src+1) / (float)byte.MaxValue;
						b[y, x] = *(src) / (float)byte.MaxValue;
					}
					src	+= srcOffset;
				}
			}

			// unlock image
			srcImg.UnlockBits( dataSrc );

			return ret;
		}

		/// <summary>
		/// Leaves the arrays null and the size zero; FromBitmap or the data setters must supply
		/// planes before pixel methods are used.
		/// </summary>
		public RealRGBImage(){}

		// Constructor (sets width and height)
		public RealRGBImage(int imageWidth , int imageHeight )
		{
			// initialize
			dataR = new float[imageHeight, imageWidth];
			dataG = new float[imageHeight, imageWidth];
			dataB = new float[imageHeight, imageWidth];

			width			= imageWidth;
			height			= imageHeight;
			greyImage		= false;
			rejectmaxmin	= false;

			for (int y = 0; y < imageHeight; y++)
			{
				for (int x = 0; x < imageWidth; x++)
				{
					dataR[y, x] = (float)0;
					dataG[y, x] = (float)0;
					dataB[y, x] = (float)0;
				}
			}
		}


		// Clean the image buffer
		public void Clean()
		{
			for (int y = 0; y < height; y++)
			{
				for (int x = 0; x < width; x++)
				{
					dataR[y, x] = (float)0;
					dataG[y, x] = (float)0;
					dataB[y, x] = (float)0;
				}
			}
		}

		// convert to grey; we are not actually converting to grey
		// scale, but duplicate pixel data in all channels
		public void ToGrey()
		{
			float p;
			// Only colour images are changed: each pixel gets the plain average of its channels,
			// e.g. (0.9, 0.3, 0.0) becomes 0.4 in all three. greyImage stays false, so ToBitmap
			// still writes 24bpp.
			if (!greyImage)
			{
			// do it
				for (int y = 0; y < height; y++)
				{
					for (int x = 0; x < width; x++)
					{
						p = (dataR[y,x] + dataG[y,x] + dataB[y,x]) / 3;
						dataR[y, x] = p;
						dataG[y, x] = p;
						dataB[y, x] = p;
					}
				}
			}
		}
		// create a bitmap from a real rgb image
		public unsafe Bitmap ToBitmap( )
		{
			// create new image
			Bitmap dstImg = greyImage ?
				AForge.Imaging.Image.CreateGrayscaleImage(width, height) :
				new Bitmap(width, height, PixelFormat.Format24bppRgb );

			// lock destination bitmap data
			BitmapData dstData = dstImg.LockBits(
				new Rectangle( 0, 0, width, height ),
				ImageLockMode.ReadWrite, greyImage ?
				PixelFormat.Format8bppIndexed :
				PixelFormat.Format24bppRgb );

			// Grey output is an 8bpp indexed bitmap from CreateGrayscaleImage and is written from
			// the R plane only.
			int dstOffset		= dstData.Stride - (greyImage ? width : width * 3 );

			byte* dst = (byte*) dstData.Scan0.ToPointer( );

			// do the job
			if (greyImage)
			{
				// grayscale images
				for (int y = 0; y < height; y++)
				{
					// Scale by 255 and clamp before the byte cast: 1.2 gives 306, clamped to 255;
					// -0.1 gives 0; 0.502 gives 128.01, truncated to 128.
					for (int x = 0; x < width; x++)
					{
						*dst = (byte) Math.Max(0, Math.Min( 255, dataR[y, x]*255 ));
						++dst;
					}
					dst	+= dstOffset;
				}
			}
			else
			{
				// 24 BPP images
				for (int y = 0; y < height; y++)
				{
					for (int x = 0; x < width; x++)
					{
						*dst = (byte) Math.Max(0, Math.Min( 255, dataB[y, x]*255 ));
						++dst;
						*dst = (byte) Math.Max(0, Math.Min( 255, dataG[y, x]*255 ));
						++dst;
						*dst = (byte) Math.Max(0, Math.Min( 255, dataR[y, x]*255 ));
						++dst;
						
					}
					dst	+= dstOffset;
				}
			}

			// unlock image
			dstImg.UnlockBits( dstData );

			return dstImg;
		}



		// Keep track of max value
		public void InitRejectMax()
		{
		// RojectMaxMin = True, allow to remember the max values of the image.
			rejectmaxmin = true;
			// The current pixels are copied into the maxdata arrays as a starting reference; for
			// grey images only maxdataR is allocated.
			if (greyImage)
			{
				maxdataR = new float[height, width];
				// copy image data
				for (int y = 0; y < height; y++)
				{
					for (int x = 0; x < width; x++)
					{
						maxdataR[y, x] = dataR[y, x];
					}
				}
			}
			else
			{
				maxdataR = new float[height, width];
				maxdataG = new float[height, width];
				maxdataB = new float[height, width];
				// copy image data
				for (int y = 0; y < height; y++)
				{
					for (int x = 0; x < width; x++)
					{
						maxdataR[y, x] = dataR[y, x];
						maxdataG[y, x] = dataG[y, x];
						maxdataB[y, x] = dataB[y, x];
					}
				}
			}
		}

		// Do some kind of contrast enhancement
		public void HistoStretch()
		{

			// One shared range, the average of the three channel minima to the average of the
			// three maxima, is applied to every plane, which keeps the channel balance. Example:
			// minima averaging 0.2 and maxima averaging 0.8 give range 0.6, so 0.2 maps to 0, 0.8
			// to 1 and 0.5 to 0.5.
			Info();
			float MyMin;
			float MyMax;
			float MyRange;
	
			MyMin = (minR+minG+minB)/(3.0f);
			MyMax = (maxR+maxG+maxB)/(3.0f);
				MyRange = MyMax - MyMin;
	
				for(int i=0;i<height;i++)
					for(int j=0;j<width;j++)
					{
						dataR[i, j] = (dataR[i, j] - MyMin) / MyRange;
						dataG[i, j] = (dataG[i, j] - MyMin) / MyRange;
						dataB[i, j] = (dataB[i, j] - MyMin) / MyRange;
					}
		}
		public void Normalize()
		{
			// Each plane gets its own channel mean from Info() as its divisor.
			Info();
			Divide(meanR, meanG, meanB);
		}

		public void SubstractMean()
		{
			Info();
			Substract(meanR, meanG, meanB);
		}

		public void Multiply(float factor)
		{
			Multiply(factor, factor, factor);
		}

		public void DivideImage(Bitmap img)
		{
			// The bitmap passes through FromBitmap, so its bytes reach DivideRealRGBImage on the
			// same 0..1 scale as this image; AddImage and SubstractImage follow the same pattern.
			RealRGBImage im = new RealRGBImage();
			im = im.FromBitmap(img);
			DivideRealRGBImage(im);
		}

		

		public void AddImage(Bitmap img)
		{
			RealRGBImage im = new RealRGBImage();
			im = im.FromBitmap(img);
			AddRealRGBImage(im);
		}

		public void SubstractImage(Bitmap img)
		{
			RealRGBImage im = new RealRGBImage();
			im = im.FromBitmap(img);
			Substract(im);
		}

		public void Dispose()
		{
			// Drops the three planes; width, height and the statistics keep their values.
			dataR = null;
			dataG = null;
			dataB = null;
		}
	}
}
