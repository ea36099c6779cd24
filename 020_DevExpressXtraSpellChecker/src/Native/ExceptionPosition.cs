/*
 * A plain struct that pairs a word with its start and finish Position values.
 */
using DevExpress.Data.Utils;
using DevExpress.XtraSpellChecker.Parser;
namespace DevExpress.XtraSpellChecker.Native {
	public struct ExceptionPosition {
		public Position StartPosition;
		public Position FinishPosition;
		public string Word;
	}
}
