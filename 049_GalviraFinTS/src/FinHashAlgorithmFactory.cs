namespace Galvira.FinTS
{
	/// <summary>
	/// Creates FinHash algorithms.
	/// </summary>
	public sealed class FinHashAlgorithmFactory
	{
		/// <summary>
		/// Creates a hash algorithm.
		/// </summary>
		public static IFinHashAlgorithm CreateHashAlgorithm(FinHash nHash)
		{
			// Returns null for any hash value not listed here, so callers must check the result.
			switch (nHash) {
				case FinHash.Sha1:
					return new FinHashSha1();
				case FinHash.Sha256:
					return new FinHashSha256();
				case FinHash.Sha256Sha256:
					return new FinHashSha256Sha256();
				case FinHash.RipeMD160:
					return new FinHashRipeMD160();
				default:
					return null;
			}
		}
	}
}
