/*
 * Lists three edit kinds: deleting, inserting and substituting.
 */
namespace DevExpress.XtraSpellChecker.Parser {
	public enum FormatOperations { DeleteOperation, InsertOperation, SubstituteOperation }
}
