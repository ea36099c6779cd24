/*
 * Declares a delegate type taking a native-sized handle and returning a Bitmap.
 */
using A;

namespace BraraTix.Graphic
{
	public delegate System.Drawing.Bitmap CaptureHandleDelegateHandler(nint handle);
}
