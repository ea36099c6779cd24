/*
 * Enumerates nine strategy states, among them Start, Stop, UserStop, FoundError and four checking
 * phases.
 */
using DevExpress.XtraSpellChecker.Parser;
using DevExpress.Utils;
using DevExpress.XtraSpellChecker.Native;
namespace DevExpress.XtraSpellChecker.Strategies {
	public enum StrategyState {
		Checking, CheckingAfterMainPart, CheckingMainPart, CheckingBeforeMainPart, FoundError, None, Start, Stop, UserStop
	}
}
