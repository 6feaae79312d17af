/*
 * Drives camera control lines through single-byte writes with the imported PortOut. pportStatus
 * mirrors the last byte sent, and every change sets or clears bits in it and then resends the
 * whole byte to port 888.
 */
using System;
using System.Runtime.InteropServices;

namespace CCDCatImgLib.Cam
{
    public class SCWebCam
    {
        int pport = 888;
        int pportStatus = 0;

        int evenLinesTransferOn = 0x1;			// D0, pin 2, 1110b, 0xe
        int oddLinesTransferOn = 0x2;	    // D1, pin 3, 1101B, 0xd
        int preampOn = 0x4;			            // D2, pin 4, 1011B, 0xb
        int shutterOn = 0x8;			        // D3, pin 5, 0111B, 0x7 
        int fanOn = 0x80;

        [DllImport("IO.DLL", EntryPoint = "PortOut")]
        public static extern void PortOut(int Port, byte Data);

        public SCWebCam()
        {
            pportStatus = 0;
            pportStatus |= shutterOn;

            // After construction the mask holds the shutter, preamp and even-lines bits:
            // 0x8|0x4|0x1 = 0x0D.
            stopLX();
        }

        private void sendPportCmd()
        {
            PortOut(pport, (byte)pportStatus);
        }

        public void stopLX()
        {
            pportStatus |= preampOn;
            sendPportCmd();
            
            // The preamp bit goes out 10 ms before the even-lines bit, as two separate writes.
            Sleep(10);

            pportStatus |= evenLinesTransferOn;
            sendPportCmd();
        }

        public void startLX()
        {
            pportStatus &= ~evenLinesTransferOn;
            pportStatus &= ~preampOn;
            sendPportCmd();
            
        }


        /// <summary>
        /// Spins on DateTime.Now until the interval has passed, so the thread stays busy the whole
        /// time. A zero or negative value returns after one check.
        /// </summary>
        public void Sleep(int Milliseconds)
        {
            DateTime startTime = System.DateTime.Now;
            TimeSpan diffTime;

            do
            {
                diffTime = System.DateTime.Now - startTime;
            } while ((diffTime.TotalMilliseconds < Milliseconds));
        }
    }
}
