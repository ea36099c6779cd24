using System;

namespace Galvira.FinTS
{
	/// <summary>
	/// Implements the SHA-1 hash algorithm to calculate HHD signatures.
	/// </summary>
	public class FinHashSha1 : IFinHashAlgorithm
	{
		private Crypto.CrySHA1 m_aSha1;

		#region Construction

		public FinHashSha1()
		{
			// Initialised here so that Hash can be called right after construction without calling
			// Initialise.
			m_aSha1 = new Crypto.CrySHA1();
			m_aSha1.Initialize();
		}

		#endregion

		#region Public

		/// <summary>
		/// Initialises the hash algorithm.
		/// </summary>
		public void Initialise()
		{
			m_aSha1.Initialize();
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
			m_aSha1.HashCore(aDataBuffer.Bytes, aDataBuffer.Offset, aDataBuffer.Length);
		}

		/// <summary>
		/// Finalises the hash calculation and returns the 20-byte result.
		/// </summary>
		public byte[] Finalise()
		{
			return m_aSha1.HashFinal();
		}

		#endregion
	}
}
