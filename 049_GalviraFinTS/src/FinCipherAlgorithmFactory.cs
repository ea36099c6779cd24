using System;

namespace Galvira.FinTS {
	/**
	 * <summary>
	 * The Cipher Algorithm factory
	 * </summary>
	 */
	public sealed class FinCipherAlgorithmFactory {
		/// <summary>
		/// Returns null for every cipher except two-key Triple DES, so callers must check the
		/// result.
		/// </summary>
		public static IFinCipherAlgorithm CreateCipherAlgorithm(
				FinCipher nCipher) {
			// this library only supports TwoKeyTripleDES
			if (nCipher == FinCipher.TwoKeyTripleDES) {
				return new FinCipherTrippleDES();
			}
			// if the specified algorithm is not supported return null
			return null;
		}
	}
}
