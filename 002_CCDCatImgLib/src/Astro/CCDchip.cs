/*
 * Holds the geometry and labels of one camera sensor: pixel counts, chip dimensions and pixel size
 * as two-element arrays, plus chip and camera name strings. The constructor allocates each array
 * at length two and blanks both strings, and each Set method then writes a fixed preset into those
 * same arrays element by element and replaces both strings. The array properties return and accept
 * the field arrays themselves. A caller holding an array from a getter therefore sees later preset
 * changes, and an array shorter than two passed to a setter makes every preset throw
 * IndexOutOfRangeException.
 */
namespace CCDCatImgLib.Astro
{
    public class CCDchip
    {
        /// <summary>
        /// Index 0 is width and index 1 height, per the PixelArray doc. The presets fill the other
        /// two arrays in the same slot order, with the larger side first where the sides differ.
        /// </summary>
        private int[] pixelarray;
        private double[] arraydim;
        private double[] pixelsize;
        private string chipid;
        private string cameraname;
        /// <summary>
        /// Number of Pixels in width and height of the chip
        /// </summary>
        public int[] PixelArray
        {
            get { return pixelarray; }
            set { pixelarray = value; }
        }
        /// <summary>
        /// Dimensions of the chip in mm or inches
        /// </summary>
        public double[] ArrayDim
        {
            get { return arraydim; }
            set { arraydim = value; }
        }
        /// <summary>
        /// size of the ccd's pixel
        /// </summary>
        public double[] PixelSize
        {
            get { return pixelsize; }
            set { pixelsize = value; }
        }
        public string ChipId
        {
            get { return chipid; }
            set { chipid = value; }
        }
        public string CameraName
        {
            get { return cameraname; }
            set { cameraname = value; }
        }
        /// <summary>
        /// The arrays must exist before any preset runs, because the Set methods index into them
        /// rather than creating new ones.
        /// </summary>
        public CCDchip()
        {
            pixelarray = new int[2];
            arraydim = new double[2];
            pixelsize = new double[2];
            chipid = string.Empty;
            cameraname = string.Empty;
        }

        /// <summary>
        /// Each preset overwrites all five fields, so after any sequence of preset calls only the
        /// last one's values remain.
        /// </summary>
        public void SetSBIGST7()
        {
            pixelarray[0] = 765;
            pixelarray[1] = 510;
            arraydim[0] = 6.9;
            arraydim[1] = 4.6;
            pixelsize[0] = 9.0;
            pixelsize[1] = 9.0;
            // SBIG presets reset ChipId to empty, so a sensor id left by an earlier ATIK preset
            // does not linger.
            chipid = string.Empty;
            cameraname = "SBIG ST7 CCD";
        }

        public void SetSBIGST8e()
        {
            pixelarray[0] = 1530;
            pixelarray[1] = 1020;
            arraydim[0] = 13.8;
            arraydim[1] = 9.8;
            pixelsize[0] = 9.0;
            pixelsize[1] = 9.0;
            chipid = string.Empty;
            cameraname = "SBIG ST8e CCD";
        }

        public void SetSBIGST9e()
        {
            pixelarray[0] = 512;
            pixelarray[1] = 512;
            arraydim[0] = 10.2;
            arraydim[1] = 10.2;
            pixelsize[0] = 20.0;
            pixelsize[1] = 20.0;
            chipid = string.Empty;
            cameraname = "SBIG ST9e CCD";
        }

        public void SetATIK2HS()
        {
            pixelarray[0] = 640;
            pixelarray[1] = 480;
            arraydim[0] = 5.79;
            arraydim[1] = 4.89;
            pixelsize[0] = 7.4;
            pixelsize[1] = 7.4;
            chipid = "Sony ICX-424AL";
            cameraname = "ATIK 2HS";
        }

        /// <summary>
        /// Same geometry as SetATIK2HS; only ChipId and CameraName differ. SetATIK1HS and SetATIK1C
        /// pair up the same way.
        /// </summary>
        public void SetATIK2C()
        {
            pixelarray[0] = 640;
            pixelarray[1] = 480;
            arraydim[0] = 5.79;
            arraydim[1] = 4.89;
            pixelsize[0] = 7.4;
            pixelsize[1] = 7.4;
            chipid = "Sony ICX-424AQ";
            cameraname = "ATIK 2C";
        }

        public void SetATIK1HS()
        {
            pixelarray[0] = 640;
            pixelarray[1] = 480;
            arraydim[0] = 4.6;
            arraydim[1] = 3.97;
            pixelsize[0] = 5.6;
            pixelsize[1] = 5.6;
            chipid = "Sony ICX-098BL";
            cameraname = "ATIK 1HS-II";
        }

        public void SetATIK1C()
        {
            pixelarray[0] = 640;
            pixelarray[1] = 480;
            arraydim[0] = 4.6;
            arraydim[1] = 3.97;
            pixelsize[0] = 5.6;
            pixelsize[1] = 5.6;
            chipid = "Sony ICX-098BQ";
            cameraname = "ATIK 1C";
        }

    }
}
