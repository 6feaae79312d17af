using System;
using System.IO;
using CCDCatImgLib.Cam;
using Xunit;

public class SCWebCamTests
{
    // The IO.DLL stand-in (stubs/IO/io.c) appends "port byte" for each PortOut to IO_DLL_LOG.
    [Fact]
    public void StopLXAndStartLXWriteTheirBitPatternsToPort888()
    {
        string log = Path.GetTempFileName();
        Environment.SetEnvironmentVariable("IO_DLL_LOG", log);
        try
        {
            SCWebCam cam = new SCWebCam(); // shutter bit, then stopLX
            cam.startLX();
            cam.stopLX();
            Assert.Equal(new[] { "888 12", "888 13", "888 8", "888 12", "888 13" }, File.ReadAllLines(log));
        }
        finally
        {
            Environment.SetEnvironmentVariable("IO_DLL_LOG", null);
            File.Delete(log);
        }
    }
}
