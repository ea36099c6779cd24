/*
 * Declares a keyword-handler delegate that takes an AffixImporter and a string value, three enums
 * for compounding choices, and a rule interface that decides whether two WordInfo values may
 * combine.
 */
using System;
using DevExpress.XtraSpellChecker.Parser;
namespace DevExpress.XtraSpellChecker.Hunspell {
	public delegate void TranslateKeywordHandler(AffixImporter importer, string value);
	public enum CompoundingStrategy {
		None,
		Rule,
		Flags
	}
	public enum CompoundRuleCheckResult {
		Success,
		PartiallyMatch,
		Failure
	}
	public enum CompoundingOptions {
		NotCompound,
		FromCompoundStart,
		FromCompoundEnd,
		FromCompoundMiddle
	}
	public interface ICompoundWordValidationRule {
		bool CanCombine(WordInfo wordInfo1, WordInfo wordInfo2);
	}
}
