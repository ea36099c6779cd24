/*
 * Holds shared colors, fonts and images for the forms as static members. Fonts and images are
 * built on first read and then cached, and each setter replaces the cached value. The bold,
 * heading and sub-heading fonts are built from FormFont on their first read, so a later change to
 * FormFont does not reach fonts that are already cached. MainInstructionFont falls back to
 * HeadingTextFont until it is set. Images come from embedded resources through LoadImage.
 */
using System.Drawing;
using System.Reflection;

namespace Galvira.FinTS.Forms
{
	/// <summary>
	/// Represents the UI properties which are used in Windows Forms for
	/// text color, font and images.
	/// </summary>

	public sealed class FinUI
	{
		/// <summary>
		/// These are public fields that any code can reassign, and forms read them while building
		/// their controls, so a change only shows in forms built after it.
		/// </summary>
		public static Color FormFillColor = Color.White;
		public static Color FormTextColor = Color.FromArgb(0x20, 0x20, 0x20);
		public static Color HeadingTextColor = Color.FromArgb(0, 0, 0);
		public static Color SubHeadingTextColor = Color.FromArgb(0x20, 0x20, 0x20);
		public static Color MainInstructionColor = Color.FromArgb(0x00, 0x33, 0x99);
		public static Color BodyTextColor = Color.FromArgb(0x40, 0x40, 0x40);
		public static Color ControlForeColor = Color.FromArgb(0x00, 0x00, 0x00);
		public static Color LabelColor = Color.FromArgb(0x20, 0x20, 0x20);
		public static Color CommandPanelColor = Color.FromArgb(0xf0, 0xf0, 0xf0);

		// *** Fonts ***

		private static Font g_aFormFont, g_aFormBoldFont;
		private static Font g_aHeadingFont, g_aSubHeadingFont, g_aMainInstructionFont;

		public static Font FormFont
		{
			get
			{
				// Setting the property to null makes the next read build the default again.
				if (g_aFormFont == null)
				{
					// Tahoma is the fallback; if a family named "Segoe UI" is installed, the scan
					// picks it, giving for example Font("Segoe UI", 8), which is 8 points.
					string sFontFamily = "Tahoma";
					foreach (FontFamily aFontFamily in FontFamily.Families)
					{
						if (aFontFamily.Name == "Segoe UI")
						{
							sFontFamily = aFontFamily.Name;
							break;
						}
					}
					g_aFormFont = new Font(sFontFamily, 8);
				}
				return g_aFormFont;
			}
			set
			{
				g_aFormFont = value;
			}
		}

		public static Font FormBoldFont
		{
			get
			{
				if (g_aFormBoldFont == null)
				{
					// This copies FormFont as it is on first read; replacing FormFont later leaves
					// this cached bold font unchanged.
					g_aFormBoldFont = new Font(FinUI.FormFont, FontStyle.Bold);
				}
				return g_aFormBoldFont;
			}
			set
			{
				g_aFormBoldFont = value;
			}
		}

		public static Font HeadingTextFont
		{
			get
			{
				if (g_aHeadingFont == null)
				{
					// Only the family name of FormFont is taken, at a fixed size of 12 points,
					// bold.
					g_aHeadingFont = new Font(FinUI.FormFont.Name, 12, FontStyle.Bold);
				}
				return g_aHeadingFont;
			}
			set
			{
				g_aHeadingFont = value;
			}
		}

		public static Font SubHeadingTextFont
		{
			get
			{
				if (g_aSubHeadingFont == null)
				{
					g_aSubHeadingFont = new Font(FinUI.FormFont.Name, 10, FontStyle.Bold);
				}
				return g_aSubHeadingFont;
			}
			set
			{
				g_aSubHeadingFont = value;
			}
		}

		public static Font MainInstructionFont
		{
			get
			{
				// Nothing is cached here, so until a value is set this returns whatever
				// HeadingTextFont is at the time of the call.
				if (g_aMainInstructionFont != null) return g_aMainInstructionFont;
				else return FinUI.HeadingTextFont;
			}
			set
			{
				g_aMainInstructionFont = value;
			}
		}

		// *** Images ***

		private const string g_sResourceFolder = "Galvira.FinTS.Win32.";

		/// <summary>
		/// A null value means the image is loaded again on the next read, so setting one of these
		/// to null forces a reload.
		/// </summary>
		private static Image g_aCredentialImage;
		private static Image g_aCommandLinkBulletImage;
		private static Image g_aCommandLinkCheckImage;

		public static Image CredentialImage
		{
			get
			{
				if (g_aCredentialImage == null)
				{
					// Loaded once and then shared by every form that reads it, such as the picture
					// box in FinTanProcForm.
					g_aCredentialImage = LoadImage("FinLock.png");
				}
				return g_aCredentialImage;
			}
			set
			{
				g_aCredentialImage = value;
			}
		}

		public static Image CommandLinkBullet
		{
			get
			{
				if (g_aCommandLinkBulletImage == null)
				{
					g_aCommandLinkBulletImage = LoadImage("Bullet.png");
				}
				return g_aCommandLinkBulletImage;
			}
			set
			{
				g_aCommandLinkBulletImage = value;
			}
		}

		public static Image CommandLinkCheck
		{
			get
			{
				if (g_aCommandLinkCheckImage == null)
				{
					g_aCommandLinkCheckImage = LoadImage("Check.png");
				}
				return g_aCommandLinkCheckImage;
			}
			set
			{
				g_aCommandLinkCheckImage = value;
			}
		}

		/// <summary>
		/// The constructor is private because the class is used only through its static members.
		/// </summary>
		private FinUI()
		{
		}

		/// <summary>
		/// The name is joined to the namespace prefix, so "FinLock.png" is looked up as
		/// "Galvira.FinTS.Win32.FinLock.png" in this assembly's embedded resources. If no such
		/// resource exists, the stream is null and the Bitmap constructor throws.
		/// </summary>
		internal static Image LoadImage(string sLocalResourceName)
		{
			// GetExecutingAssembly is the assembly that contains FinUI, so the images must be
			// embedded in that assembly.
			Assembly aAssembly = Assembly.GetExecutingAssembly();
			return new Bitmap(aAssembly.GetManifestResourceStream(g_sResourceFolder + sLocalResourceName));
		}
	}
}
