/*
 * Defines a disposable result that hands back its suggestions as a SuggestionCollection.
 */
using System;
namespace DevExpress.XtraSpellChecker.Algorithms {
	public interface IOperationResult : IDisposable {
		SuggestionCollection GetSuggestions();
	}
}
