using System.Drawing;

namespace Obrotia.MoneyManager.BO.Properties
{
	/// <summary>
	/// The part's image resources (status and transaction-type icons). No art ships with the
	/// part, so each is a blank 16 x 16 placeholder.
	/// </summary>
	internal static class Resources
	{
		internal static Image Green16 { get { return Blank(); } }
		internal static Image Gray16 { get { return Blank(); } }
		internal static Image Yellow16 { get { return Blank(); } }
		internal static Image Blue16 { get { return Blank(); } }
		internal static Image Red16 { get { return Blank(); } }
		internal static Image ArrowUp { get { return Blank(); } }
		internal static Image ArrowDown { get { return Blank(); } }
		internal static Image Refresh1 { get { return Blank(); } }
		internal static Image Add1 { get { return Blank(); } }

		private static Image Blank()
		{
			return new Bitmap(16, 16);
		}
	}
}
