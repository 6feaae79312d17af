/*
 * Declares P/Invoke entry points into ntdll.dll for memcpy, with IntPtr and byte-pointer overloads
 * for managed and unsafe callers, and for memset.
 */
using System;
using System.Runtime.InteropServices;

namespace AForge.Imaging
{
	class Win32
	{
		[DllImport( "ntdll.dll", EntryPoint = "memcpy" )]
		public static extern IntPtr memcpy( IntPtr dst, IntPtr src, int count );

		[DllImport( "ntdll.dll", EntryPoint = "memcpy" )]
		public unsafe static extern byte* memcpy( byte* dst, byte* src, int count );

		[DllImport( "ntdll.dll", EntryPoint = "memset" )]
		public static extern IntPtr memset( IntPtr dst, int filler, int count );
	}
}
