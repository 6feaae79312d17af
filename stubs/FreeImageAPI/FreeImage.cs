// Stand-in for the FreeImage library's .NET wrapper (FreeImageAPI), which no registry here serves.
// Only the members the program calls: FreeImage.Initialise/DeInitialise and the FIF format enum.
// The saving itself is done by CCDCatImgLib.RGBImage.Save with LibTiff.NET.
namespace FreeImageAPI
{
    /// <summary>Image file formats; the program only asks for TIFF.</summary>
    public enum FIF
    {
        FIF_UNKNOWN = -1,
        FIF_TIFF = 18
    }

    /// <summary>Library start and end; nothing to load here.</summary>
    public static class FreeImage
    {
        public static void Initialise(bool loadLocalPluginsOnly) { }
        public static void DeInitialise() { }
    }
}
