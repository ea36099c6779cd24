using System;

namespace Galvira.FinTS
{
	/// <summary>
	/// Implements the SHA-256-SHA-256 hash algorithm (applies the SHA-256 algorithm twice) to calculate HHD signatures.
	/// </summary>
	public class FinHashSha256Sha256 : IFinHashAlgorithm
	{
		private Crypto.CrySHA256 m_aSha256;

		#region Construction

		public FinHashSha256Sha256()
		{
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
			m_aSha256.HashCore(aDataBuffer.Bytes, aDataBuffer.Offset, aDataBuffer.Length);
		}

		/// <summary>
		/// Finalises the hash calculation and returns the 32-byte result.
		/// </summary>
		public byte[] Finalise()
		{
			// The 32-byte first digest is hashed again with a fresh state. Call Initialise before
			// reusing the object for new data.
			byte[] vbFirstHash = m_aSha256.HashFinal();
			m_aSha256.Initialize();
			m_aSha256.HashCore(vbFirstHash);
			return m_aSha256.HashFinal();
		}

		#endregion
	}
}
