/*
 * Chains filters: Apply hands the source to the first filter and gives each later filter the
 * previous result. Each intermediate image is disposed once the next filter has consumed it. The
 * source itself is never disposed here, and the caller owns the final result. Because each input
 * is disposed after use, every filter must return an image distinct from its input.
 */
using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.Drawing.Drawing2D;
using System.Collections;
using System.Windows.Forms;


namespace CCDCatImgLib.Filters
{
	/// <summary>
	/// Secuencia de Filtros
	/// </summary>
	public class FiltersSequence : CollectionBase, IFilter
    {
        #region Constructores
        public FiltersSequence()
        {
        }
        #endregion

        #region Propiedades
        public IFilter this[int index]
        {
            get { return ((IFilter)InnerList[index]); }
        }
        #endregion

        #region Metodos Publicos
        public void Add(IFilter filter)
        {
            InnerList.Add(filter);
        }
        #endregion

        #region Interfaces Filter Metodos
        public RGBImage Apply(RGBImage srcImg)
        {
            RGBImage ImgSal = null,ImgAux=null;
            int i, n = InnerList.Count;

            // An empty sequence throws ApplicationException rather than returning the source.
            if (n == 0) throw new ApplicationException();

            ImgSal = ((IFilter)InnerList[0]).Apply(srcImg);

            for (i = 1; i < n; i++)
            {
                ImgAux = ImgSal;
                ImgSal = ((IFilter)InnerList[i]).Apply(ImgAux);
                ImgAux.Dispose();
            }
            return ImgSal;
        }

        public RGBImage Apply(RGBImage srcImg, Rectangle rect)
        {
            RGBImage ImgSal = null, ImgAux = null;
            int i, n = InnerList.Count;

            if (n == 0) throw new ApplicationException();

            ImgSal = ((IFilter)InnerList[0]).Apply(srcImg, rect);

            for (i = 1; i < n; i++)
            {
                ImgAux = ImgSal;
                // Only the first filter gets the rectangle; later filters get the image already
                // cut to it and take it whole.
                ImgSal = ((IFilter)InnerList[i]).Apply(ImgAux);
                ImgAux.Dispose();
            }
            return ImgSal;
        }
        #endregion
	}
}
