// Stands in for DevExpress.XtraGrid.Columns: a grid column names the field it shows, its caption, place, width,
// editor and display format; the view lays it onto a DataGridView column.
using System;
using System.Collections;
using System.ComponentModel;
using System.Linq;
using System.Drawing;
using DevExpress.Data;
using DevExpress.Utils;
using DevExpress.XtraEditors.Repository;
using DevExpress.XtraGrid.Views.Base;

namespace DevExpress.XtraGrid.Columns
{
    public class GridColumn : Component
    {
        string caption;
        bool visible;
        int visibleIndex = -1;
        internal ColumnView View;

        public string Name { get; set; }
        public string FieldName { get; set; } = "";
        // A caption change sets the header only.
        public string Caption
        {
            get { return caption; }
            set
            {
                caption = value;
                var g = View?.GridControl?.Grid;
                if (g != null) foreach (System.Windows.Forms.DataGridViewColumn c in g.Columns) if (c.Tag == this) c.HeaderText = GetTextCaption();
            }
        }
        public bool Visible
        {
            get { return visible; }
            set { if (visible == value) return; visible = value; if (value && visibleIndex < 0) visibleIndex = View?.VisibleColumns.Count() ?? 0; if (!value) visibleIndex = -1; Changed(); }
        }
        public int VisibleIndex
        {
            get { return visibleIndex; }
            set { visibleIndex = value; visible = value >= 0; Changed(); }
        }
        public int Width { get; set; } = 75;
        public int ImageIndex { get; set; } = -1;
        public StringAlignment ImageAlignment { get; set; }
        public RepositoryItem ColumnEdit { get; set; }
        public UnboundColumnType UnboundType { get; set; }
        public ColumnSortOrder SortOrder { get; set; }
        public ColumnSortMode SortMode { get; set; }
        public FormatInfo DisplayFormat { get; } = new FormatInfo();
        public OptionsColumn OptionsColumn { get; } = new OptionsColumn();
        public OptionsColumnFilter OptionsFilter { get; } = new OptionsColumnFilter();
        public AppearanceObject AppearanceCell { get; } = new AppearanceObject();
        public Type ColumnType { get { return UnboundType.ToType(); } }

        public string GetTextCaption() { return string.IsNullOrEmpty(caption) ? FieldName : caption; }

        void Changed() { if (View?.IsLoading == false) View.GridControl?.Bind(); }
        public override string ToString() { return GetTextCaption(); }
    }

    public class OptionsColumn
    {
        public bool AllowEdit { get; set; } = true;
        public bool AllowSize { get; set; } = true;
        public DefaultBoolean AllowGroup { get; set; }
        public bool ReadOnly { get; set; }
        public bool ShowCaption { get; set; } = true;
        public bool FixedWidth { get; set; }
    }
    public class OptionsColumnFilter
    {
        public bool AllowFilter { get; set; } = true;
        public bool AllowAutoFilter { get; set; } = true;
        public bool ImmediateUpdateAutoFilter { get; set; } = true;
    }

    public class GridColumnCollection : CollectionBase
    {
        readonly ColumnView view;
        internal GridColumnCollection(ColumnView view) { this.view = view; }
        public GridColumn this[int index] { get { return (GridColumn)List[index]; } }
        public GridColumn this[string fieldName] { get { return ColumnByFieldName(fieldName); } }
        public GridColumn ColumnByFieldName(string fieldName)
        {
            foreach (GridColumn c in List) if (string.Equals(c.FieldName, fieldName, StringComparison.OrdinalIgnoreCase)) return c;
            return null;
        }
        public int Add(GridColumn column) { column.View = view; int i = List.Add(column); Changed(); return i; }
        public void AddRange(GridColumn[] columns) { foreach (var c in columns) { c.View = view; List.Add(c); } Changed(); }
        public GridColumn AddField(string fieldName) { var c = view.CreateColumn(); c.FieldName = fieldName; c.Name = "col" + fieldName; Add(c); return c; }
        protected override void OnClearComplete() { Changed(); }
        void Changed() { if (view?.IsLoading == false) view.GridControl?.Bind(); }
    }

    public class GridColumnSortInfo
    {
        public GridColumnSortInfo(GridColumn column, ColumnSortOrder sortOrder) { Column = column; SortOrder = sortOrder; }
        public GridColumn Column { get; private set; }
        public ColumnSortOrder SortOrder { get; private set; }
    }
    public class GridColumnSortInfoCollection : CollectionBase
    {
        public void AddRange(GridColumnSortInfo[] items) { foreach (var i in items) { List.Add(i); i.Column.SortOrder = i.SortOrder; } }
    }

    internal static class UnboundTypes
    {
        internal static Type ToType(this UnboundColumnType t)
        {
            switch (t)
            {
                case UnboundColumnType.Integer: return typeof(int);
                case UnboundColumnType.Decimal: return typeof(decimal);
                case UnboundColumnType.DateTime: return typeof(DateTime);
                case UnboundColumnType.String: return typeof(string);
                case UnboundColumnType.Boolean: return typeof(bool);
                default: return typeof(object);
            }
        }
    }
}

namespace DevExpress.XtraGrid
{
    using DevExpress.XtraGrid.Columns;

    public class StyleFormatCondition
    {
        public StyleFormatCondition() { }
        public FormatConditionEnum Condition { get; set; }
        public GridColumn Column { get; set; }
        public object Value1 { get; set; }
        public bool ApplyToRow { get; set; }
        public AppearanceObject Appearance { get; } = new AppearanceObject();
    }
    public class StyleFormatConditionCollection : CollectionBase
    {
        public void AddRange(StyleFormatCondition[] items) { foreach (var i in items) List.Add(i); }
    }
}
