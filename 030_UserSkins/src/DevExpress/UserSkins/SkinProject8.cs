/*
 * Exposes a fresh two-string array: a skin name and its lowercase, dot-terminated form.
 */
namespace DevExpress.UserSkins
{
	public class SkinProject8
	{
		public SkinProject8()
		{
		}
		public string[] SkinInfo1
		{
			get
			{
				// Each read builds a new array, so caller edits never affect later reads.
				string[] info = new string[2];
				info[0] = "CryptBoxSkin";
				info[1] = "cryptboxskin.";
				return info;
			}
		}
	}
}
