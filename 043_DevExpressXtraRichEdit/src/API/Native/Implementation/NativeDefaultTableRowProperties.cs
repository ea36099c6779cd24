/*
 * Exposes a document's default table row properties through the base style-row wrapper, keeping
 * its behavior except that resetting is refused.
 */
using DevExpress.Office.Utils;
using DevExpress.Utils;
using DevExpress.XtraRichEdit;
using DevExpress.XtraRichEdit.Export;
using DevExpress.XtraRichEdit.Model;
using DevExpress.XtraRichEdit.Utils;
using DevExpress.XtraRichEdit.Localization;

namespace DevExpress.XtraRichEdit.API.Native.Implementation {
	public class NativeDefaultTableRowProperties : NativeStyleRowProperties {
		internal NativeDefaultTableRowProperties(NativeDocument document, TableRowProperties properties) :
			base(document, properties) {
		}
		/// <summary>
		/// Always throws InvalidOperationException with the cannot-reset-defaults message, so the
		/// base reset behavior never runs for defaults.
		/// </summary>
		public override void Reset() {
			DevExpress.XtraRichEdit.Utils.Exceptions.ThrowInvalidOperationException(XtraRichEditStringId.Msg_CantResetDefaultProperties);
		}
	}
}
