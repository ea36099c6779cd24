using System;
using System.Text;

namespace Galvira.FinTS
{
	/// <summary>
	/// Conversion of text into the DTA character set (capitals, digits, blank, ". , & - / + * $ %"
	/// and the capital umlauts) and back.
	/// </summary>
	public static class FinConvert
	{
		private const string DtaSpecialChars = " .,&-/+*$%";

		/// <summary>
		/// Converts text to DTA: small letters become capitals, umlauts stay (fWithUmlaut) or are
		/// written as AE, OE, UE, SS, and every other character becomes a blank.
		/// </summary>
		public static string ToDta(string sText, bool fWithUmlaut)
		{
			if (sText == null)
				throw new ArgumentNullException();

			StringBuilder sb = new StringBuilder(sText.Length);
			foreach (char c in sText.ToUpperInvariant())
			{
				switch (c)
				{
					case 'Ä': sb.Append(fWithUmlaut ? "Ä" : "AE"); break;
					case 'Ö': sb.Append(fWithUmlaut ? "Ö" : "OE"); break;
					case 'Ü': sb.Append(fWithUmlaut ? "Ü" : "UE"); break;
					case 'ß': sb.Append(fWithUmlaut ? "ß" : "SS"); break;
					default:
						sb.Append((c >= 'A' && c <= 'Z') || (c >= '0' && c <= '9') || DtaSpecialChars.IndexOf(c) >= 0 ? c : ' ');
						break;
				}
			}
			return sb.ToString();
		}

		/// <summary>
		/// Converts DTA text to plain text: the DTAUS codes of the umlauts ('[', '\', ']', '~')
		/// become Ä, Ö, Ü, ß.
		/// </summary>
		public static string FromDta(string sDta)
		{
			if (sDta == null)
				return null;

			StringBuilder sb = new StringBuilder(sDta.Length);
			foreach (char c in sDta)
				sb.Append(c <= 0x7f ? FromDta((byte)c) : c);
			return sb.ToString();
		}

		/// <summary>
		/// Converts one byte of a DTAUS file to its character.
		/// </summary>
		public static char FromDta(byte b)
		{
			switch (b)
			{
				case 0x5B: return 'Ä';
				case 0x5C: return 'Ö';
				case 0x5D: return 'Ü';
				case 0x7E: return 'ß';
				default: return (char)b;
			}
		}
	}
}
