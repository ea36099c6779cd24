using System;

namespace Galvira.FinTS
{
	/// <summary>
	/// Implements the RipeMD-160 hash algorithm to calculate HHD signatures.
	/// </summary>
	public class FinHashRipeMD160 : IFinHashAlgorithm
	{
		private Crypto.CryRipeMD160 m_aRipeMD160;

		#region Construction

		/// <summary>
		/// Unlike the SHA classes, this constructor does not call Initialize. Call Initialise
		/// before the first Hash.
		/// </summary>
		public FinHashRipeMD160()
		{
			m_aRipeMD160 = new Crypto.CryRipeMD160();
		}

		#endregion

		#region Public

		/// <summary>
		/// Initialises the hash algorithm.
		/// </summary>
		public void Initialise()
		{
			m_aRipeMD160.Initialize();
		}

		/// <summary>
		/// Inserts data to be hashed.
		/// </summary>
		public void Hash(FinByteBuffer/*!*/aDataBuffer)
		{
			if (aDataBuffer == null) {
				throw new ArgumentNullException();
			}

			// Only the range from Offset for Length bytes is hashed, not the whole underlying
			// array.
			m_aRipeMD160.HashCore(aDataBuffer.Bytes, aDataBuffer.Offset, aDataBuffer.Length);
		}

		/// <summary>
		/// Finalises the hash calculation and returns the 20-byte result.
		/// </summary>
		public byte[] Finalise()
		{
			return m_aRipeMD160.HashFinal();
		}

		#endregion
	}
}
