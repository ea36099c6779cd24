/*
 * Exposes the row-level settings of a table, namely cell spacing, spacing type, alignment and the
 * header flag, through typed nullable properties. Each property delegates reads and writes to a
 * PropertyAccessor that the subclass supplies. The base class checks that the wrapper is still
 * valid before every access and ignores null assignments. It converts spacing between API units
 * and model units and calls RaiseChanged only when an accessor reports a write.
 * NativeStyleRowProperties supplies accessors that read and write a model TableRowProperties
 * object directly. Those accessors report "unset" as null whenever the matching Use flag is off.
 */
#region Using Directives

using System;
using DevExpress.Utils;
using DevExpress.XtraRichEdit.API.Native;
using DevExpress.XtraRichEdit.API.Native.Implementation;
using DevExpress.XtraRichEdit.Commands;
using DevExpress.XtraRichEdit.Layout;
using DevExpress.XtraRichEdit.Model;
using DevExpress.XtraRichEdit.Utils;
using DevExpress.XtraRichEdit.Localization;

#endregion

namespace DevExpress.XtraRichEdit.API.Native.Implementation {
	#region NativeTableRowPropertiesBase
	public abstract class NativeTableRowPropertiesBase : TableRowPropertiesBase {
		#region Fields
		/// <summary>
		/// Supplies the unit conversions for RowCellSpacing; it is fixed at construction and must
		/// not be null.
		/// </summary>
		readonly NativeSubDocument document;
		/// <summary>
		/// Starts true; once the owner sets it to false, every property getter and setter, and
		/// Reset, throws through CheckValid.
		/// </summary>
		bool isValid = true;
		/// <summary>
		/// The accessor fields stay null until CreateAccessors runs, so a subclass must call it in
		/// its constructor before any property is touched.
		/// </summary>
		PropertyAccessor<int?> rowCellSpacing;
		PropertyAccessor<WidthType?> rowCellSpacingType;
		PropertyAccessor<TableRowAlignment?> tableRowAlignment;
		PropertyAccessor<bool?> resetAccessor;
		PropertyAccessor<bool?> header;
		#endregion 
		internal NativeTableRowPropertiesBase(NativeSubDocument document) {
			Guard.ArgumentNotNull(document, "document");
			this.document = document;
		}
		protected internal abstract void RaiseChanged();
		protected abstract PropertyAccessor<TableRowAlignment?> CreateTableRowAlignmentAccessor();
		protected abstract PropertyAccessor<int?> CreateTableRowCellSpacingAccessor();
		protected abstract PropertyAccessor<WidthType?> CreateRowCellSpacingTypeAccessor();
		protected abstract PropertyAccessor<bool?> CreateResetAccessor();
		protected abstract PropertyAccessor<bool?> CreateHeaderAccessor();
		#region Properties
		public bool IsValid { get { return isValid; } set { isValid = value; } }
		public NativeSubDocument Document { get { return document; } }
		/// <summary>
		/// The model stores spacing as an int in model units, and this property exposes it in the
		/// document's API units. For example, a set value is passed through UnitsToModelUnits
		/// before it reaches the accessor.
		/// </summary>
		public float? RowCellSpacing {
			get {
				CheckValid();
				return Document.ModelUnitsToUnits(rowCellSpacing.GetValue());
			}
			set {
				CheckValid();
				// A null assignment is a no-op rather than a way to clear the value, so clearing
				// is done only through Reset.
				if (!value.HasValue)
					return;
				if (rowCellSpacing.SetValue(Document.UnitsToModelUnits(value.Value)))
					RaiseChanged();
			}
		}
		public WidthType? RowCellSpacingType {
			get {
				CheckValid();
				return rowCellSpacingType.GetValue();
			}
			set {
				CheckValid();
				if (!value.HasValue)
					return;
				if (rowCellSpacingType.SetValue(value.Value))
					RaiseChanged();
			}
		}
		public TableRowAlignment? TableRowAlignment {
			get {
				CheckValid();
				return tableRowAlignment.GetValue();
			}
			set {
				CheckValid();
				if (!value.HasValue)
					return;
				if (tableRowAlignment.SetValue(value.Value))
					RaiseChanged();
			}
		}
		public bool? Header { 
			get {
				CheckValid();
				return header.GetValue();
			}
			set {
				CheckValid();
				if (!value.HasValue)
					return;
				if (header.SetValue(value.Value))
					RaiseChanged();
			}
		}
		#endregion
		#region Reset() method
		/// <summary>
		/// Clears the row's property settings through the reset accessor. The true argument is only
		/// a trigger; ResetUseAccessor ignores it.
		/// </summary>
		public virtual void Reset() {
			CheckValid();
			if (resetAccessor.SetValue(true))
					RaiseChanged();
		}
		#endregion 
		#region CheckValid() method
		/// <summary>
		/// Raises an InvalidOperationException through the Exceptions helper when IsValid is false.
		/// </summary>
		protected void CheckValid() {
			if (!isValid)
				Exceptions.ThrowInvalidOperationException(XtraRichEditStringId.Msg_UseInvalidParagraphProperties);
		}
		#endregion
		#region CreateAccessors() method
		/// <summary>
		/// Template step that fills every accessor field from the abstract factory methods. It is
		/// virtual so a subclass can add its own accessors after calling the base.
		/// </summary>
		protected internal virtual void CreateAccessors() {
			this.tableRowAlignment = CreateTableRowAlignmentAccessor();
			this.resetAccessor = CreateResetAccessor();
			this.rowCellSpacing = CreateTableRowCellSpacingAccessor();
			this.rowCellSpacingType = CreateRowCellSpacingTypeAccessor();
			this.header = CreateHeaderAccessor();
		}
		#endregion
	}
	#endregion
	#region NativeStyleRowProperties
	/// <summary>
	/// Wraps a model TableRowProperties that belongs to a style. Writes change the model object in
	/// place, and no change notification is sent because RaiseChanged does nothing.
	/// </summary>
	public class NativeStyleRowProperties : NativeTableRowPropertiesBase {
		readonly TableRowProperties innerTableRowProperties;
		internal NativeStyleRowProperties(NativeDocument document, TableRowProperties modelTableRowProperties)
			: base(document) {
			Guard.ArgumentNotNull(document, "document");
			Guard.ArgumentNotNull(modelTableRowProperties, "modelTableRowProperties");
			innerTableRowProperties = modelTableRowProperties;
			// Must run last, after innerTableRowProperties is assigned, because each factory
			// method passes ModelRowProperties to its accessor.
			CreateAccessors();
		}
		#region ModelRowProperties
		protected internal virtual TableRowProperties ModelRowProperties { get { return innerTableRowProperties; } }
		#endregion
		#region Accessors
		protected override PropertyAccessor<TableRowAlignment?> CreateTableRowAlignmentAccessor() {
			return new TableRowAlignmentAccessor(ModelRowProperties);
		}
		protected override PropertyAccessor<bool?> CreateHeaderAccessor() {
			return new HeaderAccessor(ModelRowProperties);
		}
		protected override PropertyAccessor<int?> CreateTableRowCellSpacingAccessor() {
			return new RowCellSpacingAccessor(ModelRowProperties);
		}
		protected override PropertyAccessor<WidthType?> CreateRowCellSpacingTypeAccessor() {
			return new RowCellSpacingTypeAccessor(ModelRowProperties);
		}
		protected override PropertyAccessor<bool?> CreateResetAccessor() {
			return new ResetUseAccessor(ModelRowProperties);
		}
		#endregion
		protected internal override void RaiseChanged() {
		}
		/// <summary>
		/// Common holder for the model properties object that every concrete accessor below reads
		/// and writes.
		/// </summary>
		abstract class ModelTableRowPropertiesPropertyAccessor<T> : PropertyAccessor<T> {
			readonly TableRowProperties properties;
			public ModelTableRowPropertiesPropertyAccessor(TableRowProperties properties) {
				this.properties = properties;
			}
			public TableRowProperties Properties { get { return properties; } }
		}
		class TableRowAlignmentAccessor : ModelTableRowPropertiesPropertyAccessor<TableRowAlignment?> {
			public TableRowAlignmentAccessor(TableRowProperties properties) : base(properties) { }
			public override TableRowAlignment? GetValue() {
				// Reports null when the model's UseTableRowAlignment flag is off, so an inherited
				// or default alignment is not shown as an explicit one.
				if (!Properties.UseTableRowAlignment)
					return null;
				return (TableRowAlignment)Properties.TableRowAlignment;
			}
			/// <summary>
			/// Returns true for any non-null value without comparing it to the current one, so the
			/// base setter treats every assignment as a change.
			/// </summary>
			public override bool SetValue(TableRowAlignment? value) {
				if (!value.HasValue)
					return false;
				Properties.TableRowAlignment = (Model.TableRowAlignment)value.Value;
				return true;
			}
		}
		class HeaderAccessor : ModelTableRowPropertiesPropertyAccessor<bool?> {
			public HeaderAccessor(TableRowProperties properties) : base(properties) { }
			public override bool? GetValue() {
				if (!Properties.UseHeader)
					return null;
				return Properties.Header;
			}
			public override bool SetValue(bool? value) {
				if (!value.HasValue)
					return false;
				Properties.Header = value.Value;
				return true;
			}
		}
		class RowCellSpacingAccessor : ModelTableRowPropertiesPropertyAccessor<int?> {
			public RowCellSpacingAccessor(TableRowProperties properties) : base(properties) { }
			/// <summary>
			/// Reads and writes CellSpacing.Value, the spacing width in model units;
			/// RowCellSpacingTypeAccessor shares the same UseCellSpacing flag.
			/// </summary>
			public override int? GetValue() {
				if (!Properties.UseCellSpacing)
					return null;
				return Properties.CellSpacing.Value;
			}
			public override bool SetValue(int? value) {
				if (!value.HasValue)
					return false;
				Properties.CellSpacing.Value = value.Value;
				return true;
			}
		}
		class RowCellSpacingTypeAccessor : ModelTableRowPropertiesPropertyAccessor<WidthType?> {
			public RowCellSpacingTypeAccessor(TableRowProperties properties) : base(properties) { }
			/// <summary>
			/// Reads the unit part of the same CellSpacing width, and casts between the API
			/// WidthType and the model WidthUnitTypes.
			/// </summary>
			public override WidthType? GetValue() {
				if (!Properties.UseCellSpacing)
					return null;
				return (WidthType)Properties.CellSpacing.Type;
			}
			public override bool SetValue(WidthType? value) {
				if (!value.HasValue)
					return false;
				Properties.CellSpacing.Type = (WidthUnitTypes)value.Value;
				return true;
			}
		}
		/// <summary>
		/// Maps Reset onto the model. Reading yields true only when the options mask equals
		/// UseNone, and any write clears all Use flags whatever value is passed.
		/// </summary>
		class ResetUseAccessor : ModelTableRowPropertiesPropertyAccessor<bool?> {
			public ResetUseAccessor(TableRowProperties properties)
				: base(properties) {
			}
			public override bool? GetValue() {
				return Properties.Info.Value == TableRowPropertiesOptions.Mask.UseNone;
			}
			public override bool SetValue(bool? value) {
				Properties.ResetAllUse();
				return true;
			}
		}
	}
	#endregion
}
