using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.Drawing.Drawing2D;
using CCDCatImgLib.Filters;

namespace CCDCatImgLib.Imaging
{
	/// <summary>
	/// Summary description for Histogram.
	/// </summary>
	public class Histogram
	{
		private RGBImageStats st;
		/// <summary>
		/// Bin values are indexed [bin, plane], with depth bins per plane. GetGraph plots these.
		/// </summary>
		private float[,] stats;
		private int depth;
		private int colorplanes;
		private Splines sp;
		private float[,] values; //Imagen original que se usa para el cálculo
		private float[] minV;
		private float[] medV;
		private float[] maxV;
		/// <summary>
		/// Histogram of an image: depth bins a plane, each the fraction of the pixels in it.
		/// </summary>
		public Histogram(RGBImage srcImg)
		{
			st = new RGBImageStats(srcImg);
			depth = 256;
			colorplanes = srcImg.ColorPlanes;
			stats = new float[depth, colorplanes];
			float unit = 1.0f / (srcImg.Width * srcImg.Height);
			for (int i = 0; i < srcImg.Data.Length; i++)
			{
				int bin = (int)(srcImg.Data[i] * (depth - 1));
				stats[Math.Max(0, Math.Min(depth - 1, bin)), i % colorplanes] += unit;
			}
			int n = Math.Max(3, colorplanes);
			minV = new float[n];
			medV = new float[n];
			maxV = new float[n];
			AutoStretch();
		}
		/// <summary>
		/// Gets or sets the internal histogram.
		/// </summary>
		/// <value>The histogram values.</value>
		public float[,] Values
		{
			// Each read builds a new stretched array from the raw values; the setter stores the
			// raw values as given.
			get
			{
				return AdjustValues();
			}
			set
			{
				values = value;
			}
		}
		/// <summary>
		/// Gets or sets the min value of every channel.
		/// </summary>
		/// <value>Min values array.</value>
		public float[] MinV
		{
			set{minV = value;}
			get{return minV;}
		}
		/// <summary>
		/// Gets or sets the median value of every channel.
		/// </summary>
		/// <value>The med V.</value>
		public float[] MedV
		{
			set{medV = value;}
			get{return medV;}
		}
		/// <summary>
		/// Gets or sets the max V.
		/// </summary>
		/// <value>The max V.</value>
		public float[] MaxV
		{
			set{maxV = value;}
			get{return maxV;}
		}
		/// <summary>
		/// Autostretch the graphics histogram.
		/// </summary>
		/// <param name="mode">Operator mode.</param>
		public void AutoStretch(opMode mode)
		{
			// The mode's value doubles as a plane index. All updates planes 0 to 2; any other mode
			// updates only the matching plane. Three entries are always visited, so the arrays
			// need at least three.
			int nCol = (int)mode;
			for (int i=0; i < 3; i++)
			{
				if (mode == opMode.All)
				{
					// The limits are clamped to 0..1 and then scaled by 65536. Min 0.1 and max 0.9
					// give 6553.6 and 58982.4, and medV becomes their midpoint 32768, not a
					// median.
					minV[i] = (float) Math.Max(0.0, st.Min[i])*65536;
					maxV[i] = (float) Math.Min(1.0, st.Max[i])*65536;
					medV[i] = minV[i] + (maxV[i] - minV[i])/2;
				}
				else
				{
					if (nCol == i )
					{
						minV[i] = (float) Math.Max(0.0, st.Min[i])*65536;
						maxV[i] = (float) Math.Min(1.0, st.Max[i])*65536;
						medV[i] = minV[i] + (maxV[i] - minV[i])/2;
					}
				}
			}
		}
		/// <summary>
		/// Autostretch all channels.
		/// </summary>
		public void AutoStretch( )
		{
			AutoStretch(opMode.All);
		}
		/// <summary>
		/// Stretch and normalize the values of the original image.
		/// </summary>
		/// <returns>Float array.</returns>
		private float[,] AdjustValues()
		{
			float[,] oImg = new float[depth,colorplanes];
			float[] B = new float[colorplanes];
			for (int i=0; i < colorplanes; i++)
			{
				
				// This maps minV to 0 and maxV to depth. With depth 256, min 0.2 and max 0.6, B is
				// 640, so 0.4 maps to 128. Equal limits divide by zero, and values outside the
				// limits are not clamped.
				B[i]= ((float) depth)/(maxV[i]-minV[i]);
			}
			for (int i = 0; i < depth; i++)
			{
				for (int j = 0; j < colorplanes; j++)
				{
					oImg[i,j]= (values[i,j]-minV[j])*(B[j]);
				}
			}
			return oImg;
		}
		/// <summary>
		/// Gets the graph.
		/// </summary>
		/// <param name="g">The graphics context.</param>
		/// <param name="width">The width.</param>
		/// <param name="height">The height.</param>
		public void GetGraph(Graphics g,int width, int height)
		{
			GetGraph(g,width,height,opMode.All);
		}
		/// <summary>
		/// Gets the graphics.
		/// </summary>
		/// <param name="g">The graphics context.</param>
		/// <param name="width">The width.</param>
		/// <param name="height">The height.</param>
		/// <param name="channel">The channel to graph.</param>
		public void GetGraph(Graphics g, int width, int height, opMode channel)
		{
			g.SmoothingMode = SmoothingMode.AntiAlias;
			int nCol = (int)channel;
			Pen	pen2 = new Pen(System.Drawing.Color.White);
			// Plane 0 is drawn blue, 1 green and 2 red; with three pens and three-slot arrays,
			// colorplanes must not exceed 3.
			Pen[]	pen = { new Pen(System.Drawing.Color.Blue) ,
						  new Pen(System.Drawing.Color.Green), 
						  new Pen(System.Drawing.Color.Red)};
			//Draw Grid in fondo
			int gridX, gridY;
			// The grid lines sit at a quarter, a half and three quarters of width and height; a
			// width of 200 gives x = 50, 100, 150.
			for (int i=1; i < 4; i++)
			{
				gridX = i*(width)/4;
				gridY = i*(height)/4;
				g.DrawLine(pen2, gridX, 0,gridX,height-1);
				g.DrawLine(pen2, 0, gridY,width-1,gridY);
			}
			// Draw histogram
			int	cant		=  Math.Max(1, depth/width);
			float[,] histSamples = new float[width, colorplanes];
			// Each plane's peak column, used only to scale heights.
			float[] peak = new float[3];
			peak[0]=0;
			peak[1]=0;
			peak[2]=0;
			int k = 0;
			for (int i=0;i<depth-cant;i+=cant)
			{
				for (int l=0; l< colorplanes; l++)
				{
					if (channel == opMode.All || nCol == l)
					{
						float val = 0;
						// add up cant bandes samples
						for (int m=0;m<cant;m++)
						{
							// Scaling by depth cancels in the later division by the peak, so only
							// the shape of the curve matters.
							val+=stats[i+m,l]*depth;
						}
						histSamples[k,l] = val/cant;
						if (peak[l] < histSamples[k,l])
							peak[l]=histSamples[k,l];
					}
				}
				k++;
			}
			int hV = 0;
			int[] oldx = new int[3];
			// Each channel's polyline starts at its own first point.
			int[] oldy = new int[3];
			for (int l=0; l< colorplanes; l++)
			{
				oldx[l] = 0;
				oldy[l] = height - (int)(histSamples[0,l]*height/peak[l]);
			}
			for (int x=0; x< width; x++)
			{

				for (int l=0; l< colorplanes; l++)
				{
						
					if (channel == opMode.All || nCol == l)
					{
						// The peak column reaches the top. With height 100, a column at half the
						// peak gives hV 50 and is drawn at y 50.
						hV = (int)(histSamples[x,l]*height/peak[l]);
						g.DrawLine(pen[l], oldx[l], oldy[l],x,height-hV);
						oldx[l]=x;
						oldy[l]=height-hV;
					}
				}
			}
		}
		/// <summary>
		/// Calculates stats.
		/// </summary>
		/// <param name="srcImg">The stat's parameter.</param>
		public void Stats(RGBImage srcImg)
		{
          // The stats are kept in the field st that AutoStretch reads. minV and maxV take the arrays
          // the stats return, unscaled, unlike AutoStretch's values scaled by 65536.
          st = new RGBImageStats( srcImg );
          minV=st.Min;
          maxV=st.Max;
		  for (int i=0;i<srcImg.ColorPlanes;i++)
		  {
			  // medV must already hold ColorPlanes entries. It is the midpoint, so min 0.2 and max
			  // 0.6 give 0.4.
			  medV[i] = minV[i] + (maxV[i]-minV[i])/2;
		  }
		}
		public void Dispose()
		{
			// This only drops references. Values, AutoStretch and GetGraph need the arrays
			// assigned again before further use.
			values=null;
			minV = null;
			medV = null;
			maxV = null;
		}
	}
}
