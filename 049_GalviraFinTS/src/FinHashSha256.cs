using System;

namespace Galvira.FinTS
{
	/// <summary>
	/// Implements the SHA-256 hash algorithm to calculate HHD signatures.
	/// </summary>
	public class FinHashSha256 : IFinHashAlgorithm
	{
		private Crypto.CrySHA256 m_aSha256;

		#region Construction

		public FinHashSha256()
		{
			// Initialised here so that Hash can be called right after construction without calling
			// Initialise.
			m_aSha256 = new Crypto.CrySHA256();
			m_aSha256.Initialize();
		}

		#endregion

		#region Public

		/// <summary>
		/// Initialises the hash algorithm.
		/// </summary>
		public void Initialise()
		{
			m_aSha256.Initialize();
		}

		/// <summary>
		/// Inserts data to be hashed.
		/// </summary>
		public void Hash(FinByteBuffer/*!*/aDataBuffer)
		{
			if (aDataBuffer == null) {
				throw new ArgumentNullException();
			}
			// Data may be added in several calls. The digest covers all calls since the last
			// Initialise.
			m_aSha256.HashCore(aDataBuffer.Bytes, aDataBuffer.Offset, aDataBuffer.Length);
		}

		/// <summary>
		/// Finalises the hash calculation and returns the 32-byte result.
		/// </summary>
		public byte[] Finalise()
		{
			return m_aSha256.HashFinal();
		}

		#endregion
	}
}
