using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using CCDCatImgLib;
using Xunit;

public class RGBImageTests
{
    [Fact]
    public void TiffSavedForStackingReadsBackEqual()
    {
        var img = new RGBImage(4, 3, 3);
        for (int i = 0; i < img.Data.Length; i++) img.Data[i] = (i * 7 % 256) / 255f;
        string path = Path.Combine(Path.GetTempPath(), "ccdcat_out0.tif");
        img.Save(path, FreeImageAPI.FIF.FIF_TIFF, 0);
        var back = new RGBImage().FromFile(path);
        Assert.Equal(img.Data, back.Data);
    }
}
