using System;
using System.IO;
using System.Security.Cryptography;

namespace Galvira.FinTS
{
	/// <summary>
	/// Reads base 64 text (with or without line breaks) from the base stream and returns the
	/// decoded bytes.
	/// </summary>
	internal class FinFilterBase64InputStream : CryptoStream
	{
		public FinFilterBase64InputStream(Stream aBaseStream)
			: base(aBaseStream, new FromBase64Transform(FromBase64TransformMode.IgnoreWhiteSpaces), CryptoStreamMode.Read)
		{
		}
	}
}
