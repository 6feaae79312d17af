/* Stand-in for IO.DLL, the Windows parallel-port I/O library whose PortOut(port, byte)
   CCDCatImgLib.Cam.SCWebCam calls through DllImport. No port is touched: each call appends a line
   "port byte" (both decimal) to the file named by the environment variable IO_DLL_LOG, when set.
   The build compiles this file to libIO.so, and CCDCatImgLib.dll.config maps IO.DLL to it. */
#include <stdio.h>
#include <stdlib.h>

void PortOut(int port, unsigned char data)
{
    const char *path = getenv("IO_DLL_LOG");
    FILE *f;

    if (path == NULL || (f = fopen(path, "a")) == NULL)
        return;
    fprintf(f, "%d %d\n", port, data);
    fclose(f);
}
