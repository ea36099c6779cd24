/*
 * Declares an OpenDocument-import subclass of ImportFieldInfo that adds no members of its own.
 */
namespace DevExpress.XtraRichEdit.Import.OpenDocument {
	#region OpenDocumentFieldInfo
	public class OpenDocumentFieldInfo : DevExpress.XtraRichEdit.Internal.ImportFieldInfo {
		public OpenDocumentFieldInfo() {
		}
	}
	#endregion
}
