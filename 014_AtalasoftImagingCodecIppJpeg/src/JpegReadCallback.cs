/*
 * Declares the read callback type that JpegSource passes to native code as a function pointer.
 */
using System;

namespace Atalasoft.Imaging.Codec.IppJpeg
{
	delegate int JpegReadCallback(IntPtr buffer, int size, int padding);
}
