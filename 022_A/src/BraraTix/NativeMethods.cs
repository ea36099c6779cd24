/*
 * Wraps the user32 GetWindowRect and BringWindowToTop calls, and converts between the native
 * edge-based RECT and System.Drawing.Rectangle. Each managed conversion catches any exception,
 * passes it and its inputs to a GD method, and rethrows it.
 */
using System;
using System.Drawing;
using System.Runtime.InteropServices;
using System.Security;
using BraraTix;
using A;
using System.Diagnostics.CodeAnalysis;

#pragma warning disable 1591

namespace BraraTix
{
	[SuppressUnmanagedCodeSecurity, ComVisible(false)]
	internal sealed class NativeMethods
	{
		private NativeMethods()
		{
		}

		/// <summary>
		/// The fields follow the native RECT order of left, top, right, bottom, so this order must
		/// stay the same for marshaling.
		/// </summary>
		internal struct RECT
		{
			public int left;
		
			public int top;
		
			public int right;
		
			public int bottom;

			public RECT(int left, int top, int right, int bottom)
			{
				this.left = left;
				this.top = top;
				this.right = right;
				this.bottom = bottom;
			}

			/// <summary>
			/// Width and height come from the edges: left 10 and right 110 give a width of 100.
			/// </summary>
			public Rectangle Rect
			{
				get
				{
					try
					{
						return new Rectangle(left, top, right - left, bottom - top);
					}
					catch (Exception ex)
					{
						GD.A(ex, new object[]	{
						    this
						});
						throw;
					}
				}
			}

            /// <summary>
            /// Turns a position and a size into far edges, so (10, 20, 100, 50) becomes right 110
            /// and bottom 70.
            /// </summary>
            public static RECT FromXYWH(int x, int y, int width, int height)
			{
				try
				{
					return new RECT(x, y, x + width, y + height);
				}
				catch (Exception ex)
				{
					GD.E(ex, new object[]	{
					    x,
					    y,
					    width,
					    height
					});
					throw;
				}
			}

			public static RECT FromRectangle(Rectangle rect)
			{
				try
				{
					return new RECT(rect.Left, rect.Top, rect.Right, rect.Bottom);
				}
				catch (Exception ex)
				{
					GD.A(ex, new object[]	{
					    rect
					});
					throw;
				}
			}
		}

		/// <summary>
		/// Fills a RECT through the extern overload below and returns it as a Rectangle in screen
		/// coordinates.
		/// </summary>
		public static Rectangle GetWindowRect(IntPtr hwnd)
		{
			// r is declared before the try so that the catch can log whatever it holds when the
			// failure happens.
			NativeMethods.RECT r = default(NativeMethods.RECT);
			try
			{
			    r = default(NativeMethods.RECT);
				GetWindowRect(hwnd, out r);
			    return r.Rect;
			} 
			catch (Exception ex) {
			    GD.D(new object[]	{
			        ex,
			        hwnd,
			        r
			    });
				throw;
			}
		}

		[DllImport("user32.dll", CharSet = CharSet.Auto, ExactSpelling = true)]
		public static extern bool GetWindowRect(IntPtr hwnd, out NativeMethods.RECT rect);

		[DllImport("user32.dll", CharSet = CharSet.Auto, ExactSpelling = true)]
		public static extern bool BringWindowToTop(IntPtr hWnd);
	}
}
#pragma warning restore 1591
