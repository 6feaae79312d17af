using System.Drawing;
using System.Drawing.Imaging;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace CCDCatImgLib.Filters
{
	/// <summary>
	/// Summary description for DummyFilter.
	/// </summary>
	public class DummyFilter : IFilter
	{
        #region Constructores
        public DummyFilter()
		{
		}
        #endregion
        
        #region Interfaces Filter Metodos
        /// <summary>
        /// Returns a copy, so disposing the result (as FiltersSequence and Filtros do) leaves the input.
        /// </summary>
        public RGBImage Apply(RGBImage srcImg)
        {
            return (RGBImage)srcImg.Clone();
        }

        public RGBImage Apply(RGBImage srcImg, Rectangle rect)
        {
            // This overload always returns a new cropped copy.
            return (RGBImage)srcImg.Clone(rect);
        }
        #endregion
    }
}
