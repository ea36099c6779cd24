/*
 * Declares native CleverLib.dll calls that take a device-context handle and ANSI paths with
 * separate lengths, plus the EMFINFO struct that GetEmfInfo fills by reference.
 */
using System;
using System.Runtime.InteropServices;

namespace RalreVex.Environment
{
	/// <summary>
	/// CleverLib 在本机的操作.
	/// </summary>
	public abstract class CleverLib
	{
		[DllImport("CleverLib.dll", CharSet = CharSet.Ansi)]
		public static extern int RemoveGraphics(IntPtr hDC, string filePath, int nLen, string desPath, int desLen, string strNewPath, int nNewPathLen);

		[DllImport("CleverLib.dll", CharSet = CharSet.Ansi)]
		public static extern int GetEmfInfo(IntPtr hDC,  string filePath, int nLen, ref EMFINFO lpEmfInfo);

		/// <summary>
		/// Structs default to sequential layout, so field order and types must match what the
		/// native side writes, and reordering them corrupts the result.
		/// </summary>
		public struct EMFINFO
		{
			/// <summary>
			/// 左上及右下坐标(以0.01mm计).
			/// </summary>
			public int left;
			public int top;
			public int right;
			public int bottom;
			/// <summary>
			/// 像素数(以像素计).
			/// </summary>
			public int cxPixel;
			public int cyPixel;
			/// <summary>
			/// 像素大小(以0.01mm计).
			/// </summary>
			public int cxHiMetric;
			public int cyHiMetric;
			/// <summary>
			/// 输出设备分辨率.
			/// </summary>
			public float dpiX;
			public float dpiY;
		}
	}
}
