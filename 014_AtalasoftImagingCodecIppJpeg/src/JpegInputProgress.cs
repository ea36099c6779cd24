/*
 * Declares the progress callback type that JpegInput passes to native code as a function pointer.
 */
namespace Atalasoft.Imaging.Codec.IppJpeg
{
	delegate void JpegInputProgress(int cnl, int cnl_size);
}
