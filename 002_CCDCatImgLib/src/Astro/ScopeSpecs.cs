using System;

namespace CCDCatImgLib.Astro
{
    /// <summary>
    /// Telescope optics. FocalRatio is derived and has no setter.
    /// </summary>
    public class ScopeSpecs
    {
        private double focallenght;
        private double diameter;
        private double focalratio;
        private string type;
        private string name;
        /// <summary>
        /// Scope's focal lenght on millimeters
        /// </summary>
        public double FocalLenght
        {
            get { return focallenght; }
            set { focallenght = value;
            // The ratio is recomputed only when both values are non-zero, so setting either one to
            // zero keeps the previous ratio. For example, 1800 / 200 gives 9.
            if ((focallenght != 0) && (diameter != 0))
            {
                focalratio = focallenght / diameter;
            }
            }
        }
        /// <summary>
        /// Scope's aperture diameter in millimeters
        /// </summary>
        public double Diameter
        {
            get { return diameter; }
            set { diameter = value;
            if ((focallenght != 0) && (diameter != 0))
            {
                focalratio = focallenght / diameter;
            }
            }
        }
        /// <summary>
        /// Scope's focal ratio, calculated using FocalLenght/Diameter.
        /// </summary>
        public double FocalRatio
        {
            get { return focalratio; }
        }
        /// <summary>
        /// Scope's type. Ex.Herschel, Meniscus, Achromatic Refractor
        /// </summary>
        public string Type
        {
            get { return type; }
            set { type = value; }
        }
        /// <summary>
        /// Scope's make and model. Ex.Vixen VISAC, TMB 152mm Ultrafield refractor
        /// </summary>
        public string Name
        {
            get { return name; }
            set { name = value; }
        }
        public ScopeSpecs()
        {
            focallenght = 0;
            diameter = 0;
            focalratio = 0;
            type = string.Empty;
            name = string.Empty;
        }

        public void SetVISAC()
        {
            // This preset writes the fields directly and bypasses the property setters, so the
            // ratio is set by hand to match 1800 / 200.
            focallenght = 1800;
            diameter = 200;
            focalratio = 9;
            type = "Smith/Casengrain";
            name = "Vixen VISAC";
        }
    }

    
}
