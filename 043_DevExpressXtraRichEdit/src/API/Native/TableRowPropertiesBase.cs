/*
 * Defines the public contract for table row settings. Every member is nullable so that a value
 * which is not set can be told apart from an explicit one.
 */
#region Using Directives

using System;

using DevExpress.XtraPrinting.Native;
using DevExpress.XtraPrinting;
using DevExpress.XtraRichEdit;
using DevExpress.XtraRichEdit.Utils;
using DevExpress.XtraRichEdit.API.Native.Implementation;
using DevExpress.XtraRichEdit.Adapters.Implementations;
using DevExpress.XtraRichEdit.Export.MhtFileExport;
using DevExpress.XtraRichEdit.Export;
using DevExpress.XtraRichEdit.Layout;
using DevExpress.XtraPrinting.Native.Navigation;
using DevExpress.XtraPrinting.Metafile;
using DevExpress.XtraRichEdit.Import;
using DevExpress.XtraRichEdit.Model;
#endregion
#region TableRowPropertiesBase
namespace DevExpress.XtraRichEdit.API.Native {
	public interface TableRowPropertiesBase {
		/// <summary>
		/// Cell spacing in the document's API units, as opposed to the model's integer units.
		/// </summary>
		Single? RowCellSpacing { get; set; }
		WidthType? RowCellSpacingType { get; set; }
		TableRowAlignment? TableRowAlignment { get; set; }
		bool? Header { get; set; }
	}
}
#endregion
