/*
 * Declares a prefix, suffix or none kind enum, and a struct that pairs an integer rank with a
 * character array.
 */
using DevExpress.XtraSpellChecker.Parser;
using DevExpress.XtraSpellChecker.Algorithms;
using DevExpress.XtraSpellChecker.Hunspell;
namespace DevExpress.XtraSpellChecker.Native {
	public enum AffixElementKind { Prefix, Suffix, None }
	public struct AffixCharInfo {
		public int Rank;
		public char[] Chars;
	}
}
