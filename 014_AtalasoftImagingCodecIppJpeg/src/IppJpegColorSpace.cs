/*
 * Numbers the JPEG color spaces, with Undefined (zero) as the unset default.
 */
namespace Atalasoft.Imaging.Codec.IppJpeg
{
	enum IppJpegColorSpace
	{
		Ycck = 0x5,
		Cmyk = 0x4,
		Ycbcr = 0x3,
		Rgb = 0x2,
		Gray = 0x1,
		Undefined = 0x0
	}
}
