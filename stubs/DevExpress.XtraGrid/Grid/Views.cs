// Stands in for the DevExpress.XtraGrid views (BaseView, ColumnView, GridView): a view lays its columns onto the
// grid control's DataGridView, reads and writes row values through the bound list (a row handle is the row's index
// in it), and raises the view events from the DataGridView's.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using System.Xml.Linq;
using DevExpress.Utils;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraEditors.Repository;
using DevExpress.XtraGrid.Columns;
using DevExpress.XtraGrid.Views.Grid;
using DevExpress.XtraPrinting;

namespace DevExpress.XtraGrid.Views.Base
{
    public enum ScrollVisibility { Never, Always, Auto }

    public class RowEventArgs : EventArgs
    {
    }
    public delegate void RowEventHandler(object sender, RowEventArgs e);

    public class CellValueChangedEventArgs : EventArgs
    {
        public CellValueChangedEventArgs(int rowHandle, GridColumn column, object value) { RowHandle = rowHandle; Column = column; Value = value; }
        public int RowHandle { get; private set; }
        public GridColumn Column { get; private set; }
        public object Value { get; private set; }
    }
    public delegate void CellValueChangedEventHandler(object sender, CellValueChangedEventArgs e);

    public class CustomColumnDisplayTextEventArgs : EventArgs
    {
        public CustomColumnDisplayTextEventArgs(int listSourceRowIndex, GridColumn column, object value, string text)
        { ListSourceRowIndex = listSourceRowIndex; Column = column; Value = value; DisplayText = text; }
        public int ListSourceRowIndex { get; private set; }
        public int RowHandle { get { return ListSourceRowIndex; } }
        public GridColumn Column { get; private set; }
        public object Value { get; private set; }
        public string DisplayText { get; set; }
    }
    public delegate void CustomColumnDisplayTextEventHandler(object sender, CustomColumnDisplayTextEventArgs e);

    public class CustomColumnDataEventArgs : EventArgs
    {
        internal CustomColumnDataEventArgs(GridColumn column, int listSourceRowIndex, object row, object value, bool isGet)
        { Column = column; ListSourceRowIndex = listSourceRowIndex; Row = row; Value = value; IsGetData = isGet; }
        public GridColumn Column { get; private set; }
        public int ListSourceRowIndex { get; private set; }
        public object Row { get; private set; }
        public object Value { get; set; }
        public bool IsGetData { get; private set; }
    }
    public delegate void CustomColumnDataEventHandler(object sender, CustomColumnDataEventArgs e);

    public class CustomColumnSortEventArgs : EventArgs
    {
        internal CustomColumnSortEventArgs() { }
        public int Result { get; set; }
        public bool Handled { get; set; }
    }
    public delegate void CustomColumnSortEventHandler(object sender, CustomColumnSortEventArgs e);

    public class CustomDrawEventArgs : EventArgs
    {
        public CustomDrawEventArgs(Graphics g, Rectangle bounds, AppearanceObject appearance) { Graphics = g; Bounds = bounds; Appearance = appearance; }
        public Graphics Graphics { get; private set; }
        public Rectangle Bounds { get; private set; }
        public AppearanceObject Appearance { get; private set; }
        public bool Handled { get; set; }
    }
    public class RowCellCustomDrawEventArgs : CustomDrawEventArgs
    {
        public RowCellCustomDrawEventArgs(Graphics g, Rectangle bounds, AppearanceObject appearance, int rowHandle, GridColumn column, object value, string text)
            : base(g, bounds, appearance) { RowHandle = rowHandle; Column = column; CellValue = value; DisplayText = text; }
        public int RowHandle { get; private set; }
        public GridColumn Column { get; private set; }
        public object CellValue { get; private set; }
        public string DisplayText { get; set; }
    }
    public delegate void RowCellCustomDrawEventHandler(object sender, RowCellCustomDrawEventArgs e);
    public class RowObjectCustomDrawEventArgs : CustomDrawEventArgs
    {
        public RowObjectCustomDrawEventArgs(Graphics g, Rectangle bounds, AppearanceObject appearance, int rowHandle) : base(g, bounds, appearance) { RowHandle = rowHandle; }
        public int RowHandle { get; private set; }
        public object Info { get; set; }
        public ObjectPainter Painter { get; } = new ObjectPainter();
    }
    public class ObjectPainter
    {
        public AppearanceObject DefaultAppearance { get; } = new AppearanceObject();
    }
    public delegate void RowObjectCustomDrawEventHandler(object sender, RowObjectCustomDrawEventArgs e);

    public class BaseView : Component, ISupportInitialize
    {
        GridControl grid;
        public string Name { get; set; }
        public virtual GridControl GridControl { get { return grid; } set { if (grid == value) return; grid = value; OnGridChanged(); } }
        string filter = "";
        public string ActiveFilterString { get { return filter; } set { filter = value ?? ""; OnFilterChanged(); } }
        protected virtual void OnFilterChanged() { }
        public bool IsLoading { get; private set; }
        public DevExpress.XtraGrid.Views.Grid.GridViewPrintOptions OptionsPrint { get; } = new DevExpress.XtraGrid.Views.Grid.GridViewPrintOptions();

        public event EventHandler DoubleClick;

        public virtual void BeginInit() { IsLoading = true; }
        public virtual void EndInit() { IsLoading = false; grid?.Bind(); }
        public virtual void RefreshData() { grid?.RefreshDataSource(); }

        protected DataGridView Dgv { get { return grid?.Grid; } }

        protected virtual void OnGridChanged()
        {
            var g = Dgv;
            if (g == null) return;
            g.DoubleClick += (s, e) => { if (grid.MainView == this) DoubleClick?.Invoke(this, e); };
        }

        // The layout is the columns' order, visibility, width and sort, kept as XML.
        public virtual void SaveLayoutToXml(string path) { using (var s = File.Create(path)) SaveLayoutToStream(s); }
        public virtual void RestoreLayoutFromXml(string path) { if (File.Exists(path)) using (var s = File.OpenRead(path)) RestoreLayoutFromStream(s); }
        public virtual void SaveLayoutToStream(Stream stream) { }
        public virtual void RestoreLayoutFromStream(Stream stream) { }
    }

    public class ColumnView : BaseView
    {
        int focused = GridControl.InvalidRowHandle;
        bool populating;

        public ColumnView() { Columns = new GridColumnCollection(this); }
        public GridColumnCollection Columns { get; private set; }
        public GridColumnSortInfoCollection SortInfo { get; } = new GridColumnSortInfoCollection();
        public StyleFormatConditionCollection FormatConditions { get; } = new StyleFormatConditionCollection();
        public ColumnViewOptionsBehavior OptionsBehavior { get; } = new ColumnViewOptionsBehavior();
        public ColumnViewOptionsSelection OptionsSelection { get; } = new ColumnViewOptionsSelection();
        public ColumnViewOptionsFilter OptionsFilter { get; } = new ColumnViewOptionsFilter();
        public string GroupFormat { get; set; }

        public event CellValueChangedEventHandler CellValueChanged;
        public event CellValueChangedEventHandler CellValueChanging;
        public event CustomColumnDisplayTextEventHandler CustomColumnDisplayText;
        public event CustomColumnDataEventHandler CustomUnboundColumnData;
        public event CustomColumnSortEventHandler CustomColumnSort;
        public event RowCellCustomDrawEventHandler CustomDrawCell;

        public IList DataSource { get { return GridControl?.List; } }
        public virtual int RowCount { get { return DataSource?.Count ?? 0; } }
        public bool IsValidRowHandle(int rowHandle) { return rowHandle >= 0 && rowHandle < RowCount; }

        public int FocusedRowHandle
        {
            get
            {
                var cell = Dgv?.CurrentCell;
                if (cell != null) return cell.RowIndex;
                return focused >= RowCount ? GridControl.InvalidRowHandle : focused < 0 && RowCount > 0 && focused == GridControl.InvalidRowHandle ? 0 : focused;
            }
            set
            {
                focused = value;
                var g = Dgv;
                if (g != null && value >= 0 && value < g.Rows.Count)
                {
                    var col = g.Columns.Cast<DataGridViewColumn>().FirstOrDefault(c => c.Visible);
                    if (col != null) g.CurrentCell = g.Rows[value].Cells[col.Index];
                    g.ClearSelection();
                    g.Rows[value].Selected = true;
                }
            }
        }

        public object GetRow(int rowHandle) { var l = DataSource; return l != null && rowHandle >= 0 && rowHandle < l.Count ? l[rowHandle] : null; }
        public int GetDataSourceRowIndex(int rowHandle) { return rowHandle; }

        internal object ValueOf(object row, int index, GridColumn column)
        {
            if (row == null || column == null) return null;
            var p = string.IsNullOrEmpty(column.FieldName) ? null : TypeDescriptor.GetProperties(row).Find(column.FieldName, true);
            if (p != null) return p.GetValue(row);
            if (CustomUnboundColumnData == null) return null;
            var e = new CustomColumnDataEventArgs(column, index, row, null, true);
            CustomUnboundColumnData(this, e);
            return e.Value;
        }

        public object GetRowCellValue(int rowHandle, GridColumn column) { return ValueOf(GetRow(rowHandle), rowHandle, column); }

        public string GetRowCellDisplayText(int rowHandle, GridColumn column) { return DisplayText(rowHandle, column, GetRowCellValue(rowHandle, column)); }

        internal string DisplayText(int rowHandle, GridColumn column, object value)
        {
            if (column == null) return "";
            // An image has no text.
            string text = value is Image ? "" : column.ColumnEdit != null ? column.ColumnEdit.GetDisplayText(value) : column.DisplayFormat.GetDisplayText(value);
            if (CustomColumnDisplayText != null)
            {
                var e = new CustomColumnDisplayTextEventArgs(rowHandle, column, value, text);
                CustomColumnDisplayText(this, e);
                text = e.DisplayText;
            }
            return text ?? "";
        }

        public void SetRowCellValue(int rowHandle, GridColumn column, object value)
        {
            var row = GetRow(rowHandle);
            if (row == null || column == null) return;
            var p = TypeDescriptor.GetProperties(row).Find(column.FieldName ?? "", true);
            if (p != null && !p.IsReadOnly)
            {
                if (value != null && value != DBNull.Value && !p.PropertyType.IsInstanceOfType(value))
                    value = Convert.ChangeType(value, Nullable.GetUnderlyingType(p.PropertyType) ?? p.PropertyType);
                p.SetValue(row, value);
            }
            else if (CustomUnboundColumnData != null) CustomUnboundColumnData(this, new CustomColumnDataEventArgs(column, rowHandle, row, value, false));
            Dgv?.InvalidateRow(rowHandle < (Dgv?.Rows.Count ?? 0) ? rowHandle : 0);
            CellValueChanged?.Invoke(this, new CellValueChangedEventArgs(rowHandle, column, value));
        }
        public void SetRowCellValue(int rowHandle, string fieldName, object value) { SetRowCellValue(rowHandle, Columns[fieldName] ?? new GridColumn { FieldName = fieldName }, value); }

        public int[] GetSelectedRows()
        {
            var g = Dgv;
            if (g != null && g.SelectedRows.Count > 0) return g.SelectedRows.Cast<DataGridViewRow>().Select(r => r.Index).OrderBy(i => i).ToArray();
            if (g != null && g.SelectedCells.Count > 0) return g.SelectedCells.Cast<DataGridViewCell>().Select(c => c.RowIndex).Distinct().OrderBy(i => i).ToArray();
            int f = FocusedRowHandle;
            return IsValidRowHandle(f) ? new[] { f } : new int[0];
        }
        public int SelectedRowsCount { get { return GetSelectedRows().Length; } }

        public bool UpdateCurrentRow() { return Dgv?.EndEdit() ?? true; }
        public void CloseEditor() { Dgv?.EndEdit(); }
        public void PopulateColumns() { Columns.Clear(); AddAutoColumns(); GridControl?.Bind(); }
        internal protected virtual GridColumn CreateColumn() { return new GridColumn(); }

        public override void RefreshData() { base.RefreshData(); }

        void AddAutoColumns()
        {
            if (GridControl?.DataSource == null) return;
            int i = 0;
            foreach (PropertyDescriptor p in GridControl.ItemProperties())
                if (p.IsBrowsable && (p.PropertyType.IsValueType || p.PropertyType == typeof(string) || typeof(Image).IsAssignableFrom(p.PropertyType)))
                    Columns.Add(new GridColumn { FieldName = p.Name, Caption = p.DisplayName, Visible = true, VisibleIndex = i++ });
        }

        internal IEnumerable<GridColumn> VisibleColumns
        {
            get { return Columns.Cast<GridColumn>().Where(c => c.Visible && c.VisibleIndex >= 0).OrderBy(c => c.VisibleIndex); }
        }

        // Lays the visible columns onto the DataGridView: bound ones read their field, the others are filled from
        // the unbound-data and display-text events.
        internal virtual void Populate()
        {
            var g = Dgv;
            if (g == null || populating) return;
            populating = true;
            try
            {
                if (Columns.Count == 0) AddAutoColumns();
                var props = GridControl.DataSource == null ? null : GridControl.ItemProperties();
                g.Columns.Clear();
                foreach (var c in VisibleColumns)
                {
                    var p = props?.Find(c.FieldName ?? "", true);
                    var type = p?.PropertyType ?? c.UnboundType.ToType();
                    DataGridViewColumn dc;
                    if (c.ColumnEdit is RepositoryItemCheckEdit || type == typeof(bool) || type == typeof(bool?)) dc = new DataGridViewCheckBoxColumn();
                    else if (c.ColumnEdit is RepositoryItemPictureEdit || typeof(Image).IsAssignableFrom(type)) dc = new DataGridViewImageColumn { ImageLayout = DataGridViewImageCellLayout.Zoom };
                    else dc = new DataGridViewTextBoxColumn();
                    dc.Name = c.Name ?? c.FieldName;
                    dc.HeaderText = c.GetTextCaption();
                    dc.DataPropertyName = p != null ? p.Name : "";
                    dc.Tag = c;
                    if (c.Width > 0) dc.Width = c.Width;
                    dc.ReadOnly = !OptionsBehavior.Editable || !c.OptionsColumn.AllowEdit || c.OptionsColumn.ReadOnly || (p?.IsReadOnly ?? false);
                    dc.SortMode = DataGridViewColumnSortMode.Automatic;
                    g.Columns.Add(dc);
                }
                g.MultiSelect = OptionsSelection.MultiSelect;
                g.ReadOnly = !OptionsBehavior.Editable;
                OnPopulated(g);
            }
            finally { populating = false; }
        }

        protected virtual void OnPopulated(DataGridView g) { }

        protected override void OnGridChanged()
        {
            base.OnGridChanged();
            var g = Dgv;
            if (g == null) return;
            int prev = GridControl.InvalidRowHandle;
            g.CellFormatting += (s, e) =>
            {
                if (GridControl.MainView != this || e.RowIndex < 0) return;
                var c = g.Columns[e.ColumnIndex].Tag as GridColumn;
                if (c == null) return;
                object v = g.Columns[e.ColumnIndex].DataPropertyName == "" ? GetRowCellValue(e.RowIndex, c) : e.Value;
                if (g.Columns[e.ColumnIndex] is DataGridViewTextBoxColumn) { e.Value = DisplayText(e.RowIndex, c, v); e.FormattingApplied = true; }
                else if (g.Columns[e.ColumnIndex].DataPropertyName == "") e.Value = v;
            };
            g.CellPainting += (s, e) =>
            {
                if (GridControl.MainView != this || CustomDrawCell == null || e.RowIndex < 0 || e.ColumnIndex < 0) return;
                var c = g.Columns[e.ColumnIndex].Tag as GridColumn;
                var a = new AppearanceObject();
                var args = new RowCellCustomDrawEventArgs(e.Graphics, e.CellBounds, a, e.RowIndex, c, GetRowCellValue(e.RowIndex, c), Convert.ToString(e.FormattedValue));
                CustomDrawCell(this, args);
                if (a.Options.UseBackColor) e.CellStyle.BackColor = a.BackColor;
                if (a.Options.UseForeColor) e.CellStyle.ForeColor = a.ForeColor;
                if (a.Options.UseFont) e.CellStyle.Font = a.Font;
                e.Handled = args.Handled;
            };
            g.CellValueChanged += (s, e) =>
            {
                if (GridControl.MainView == this && e.RowIndex >= 0 && e.ColumnIndex >= 0)
                    CellValueChanged?.Invoke(this, new CellValueChangedEventArgs(e.RowIndex, g.Columns[e.ColumnIndex].Tag as GridColumn, g.Rows[e.RowIndex].Cells[e.ColumnIndex].Value));
            };
            g.CurrentCellDirtyStateChanged += (s, e) => { if (g.CurrentCell is DataGridViewCheckBoxCell) g.CommitEdit(DataGridViewDataErrorContexts.Commit); };
            g.DataBindingComplete += (s, e) => { if (GridControl.MainView == this && ActiveFilterString.Length > 0) ApplyFilter(); };
            g.CurrentCellChanged += (s, e) =>
            {
                if (GridControl.MainView != this) return;
                int now = g.CurrentCell?.RowIndex ?? GridControl.InvalidRowHandle;
                if (now == prev) return;
                prev = now;
                focused = now;
            };
            g.ColumnHeaderMouseClick += (s, e) =>
            {
                var c = g.Columns[e.ColumnIndex].Tag as GridColumn;
                if (GridControl.MainView != this || c == null || CustomColumnSort == null || c.SortMode != ColumnSortMode.Custom) return;
                SortByCustom(c);
            };
        }

        // A column with a custom sort mode orders the list through the CustomColumnSort event.
        void SortByCustom(GridColumn c)
        {
            var l = DataSource;
            if (l == null || l.IsReadOnly || l.IsFixedSize) return;
            var rows = l.Cast<object>().Select((r, i) => new { r, i, v = ValueOf(r, i, c) }).ToList();
            rows.Sort((a, b) => { var e = new CustomColumnSortEventArgs(); CustomColumnSort(this, e); return e.Handled ? e.Result : Comparer.Default.Compare(a.v, b.v); });
            if (c.SortOrder == DevExpress.Data.ColumnSortOrder.Ascending) rows.Reverse();
            c.SortOrder = c.SortOrder == DevExpress.Data.ColumnSortOrder.Ascending ? DevExpress.Data.ColumnSortOrder.Descending : DevExpress.Data.ColumnSortOrder.Ascending;
            for (int i = 0; i < rows.Count; i++) l[i] = rows[i].r;
            RefreshData();
        }

        // The view shows only the rows that its filter lets through; the criteria are read as a DataView row filter
        // over the rows' fields.
        protected override void OnFilterChanged() { ApplyFilter(); }

        void ApplyFilter()
        {
            var g = Dgv;
            var l = DataSource;
            if (g == null || l == null) return;
            // A grid that a filter left empty is bound again, and the binding applies the filter anew.
            if (g.DataSource == null) { GridControl.Bind(); return; }
            if (g.Rows.Count != l.Count) return;
            var pass = new bool[l.Count];
            if (string.IsNullOrWhiteSpace(ActiveFilterString)) for (int i = 0; i < pass.Length; i++) pass[i] = true;
            else
            {
                var table = new System.Data.DataTable();
                var props = GridControl.ItemProperties().Cast<PropertyDescriptor>().Where(p => !table.Columns.Contains(p.Name)).ToList();
                foreach (var p in props) table.Columns.Add(p.Name, Plain(p.PropertyType));
                var unbound = Columns.Cast<GridColumn>().Where(c => !string.IsNullOrEmpty(c.FieldName) && !table.Columns.Contains(c.FieldName)).ToList();
                foreach (var c in unbound) table.Columns.Add(c.FieldName, typeof(string));
                var index = new Dictionary<System.Data.DataRow, int>();
                for (int i = 0; i < l.Count; i++)
                {
                    var values = props.Select(p => p.GetValue(l[i])).Select((v, k) => v == null ? DBNull.Value : table.Columns[k].DataType == typeof(string) ? Convert.ToString(v) : v)
                        .Concat(unbound.Select(c => (object)Convert.ToString(ValueOf(l[i], i, c)))).ToArray();
                    index[table.Rows.Add(values)] = i;
                }
                foreach (var row in table.Select(ActiveFilterString)) pass[index[row]] = true;
            }
            // The row at the binding's position can't be hidden: the position moves to the first row shown, and a
            // filter that lets no row through empties the grid.
            int first = Array.IndexOf(pass, true);
            if (first < 0) { g.DataSource = null; return; }
            var position = g.BindingContext?[g.DataSource, g.DataMember ?? ""];
            if (position != null && position.Position >= 0 && position.Position < pass.Length && !pass[position.Position]) position.Position = first;
            for (int i = 0; i < pass.Length; i++) if (g.Rows[i].Visible != pass[i]) g.Rows[i].Visible = pass[i];
        }

        static Type Plain(Type type)
        {
            var t = Nullable.GetUnderlyingType(type) ?? type;
            return t.IsPrimitive || t == typeof(decimal) || t == typeof(DateTime) || t == typeof(string) ? t : typeof(string);
        }

        internal void AddTo(PrintDoc doc)
        {
            var cols = VisibleColumns.ToList();
            var t = new PrintTable { Headers = cols.Select(c => c.GetTextCaption()).ToArray() };
            var g = Dgv;
            for (int r = 0; r < RowCount; r++) if (g == null || r >= g.Rows.Count || g.Rows[r].Visible) t.Rows.Add(cols.Select(c => GetRowCellDisplayText(r, c)).ToArray());
            doc.AddTable(t);
        }

        public override void SaveLayoutToStream(Stream stream)
        {
            var x = new XElement("Layout", Columns.Cast<GridColumn>().Select(c => new XElement("Column",
                new XAttribute("Name", c.Name ?? c.FieldName ?? ""), new XAttribute("Visible", c.Visible), new XAttribute("VisibleIndex", c.VisibleIndex),
                new XAttribute("Width", c.Width), new XAttribute("SortOrder", c.SortOrder))));
            x.Save(stream);
        }

        public override void RestoreLayoutFromStream(Stream stream)
        {
            var x = XElement.Load(stream);
            foreach (var e in x.Elements("Column"))
            {
                var c = Columns.Cast<GridColumn>().FirstOrDefault(k => (k.Name ?? k.FieldName ?? "") == (string)e.Attribute("Name"));
                if (c == null) continue;
                c.Visible = (bool)e.Attribute("Visible");
                c.VisibleIndex = (int)e.Attribute("VisibleIndex");
                c.Width = (int)e.Attribute("Width");
                c.SortOrder = (DevExpress.Data.ColumnSortOrder)Enum.Parse(typeof(DevExpress.Data.ColumnSortOrder), (string)e.Attribute("SortOrder"));
            }
            GridControl?.Bind();
        }
    }

    public class ColumnViewOptionsBehavior
    {
        public bool Editable { get; set; } = true;
        public bool AutoExpandAllGroups { get; set; }
        public ScrollVisibility ScrollVisibility { get; set; }
        public bool FieldAutoHeight { get; set; }
    }
    public class ColumnViewOptionsSelection
    {
        public bool MultiSelect { get; set; }
        public bool EnableAppearanceFocusedCell { get; set; } = true;
        public bool UseIndicatorForSelection { get; set; }
    }
    public class ColumnViewOptionsFilter
    {
        public bool AllowFilterEditor { get; set; } = true;
        public bool AllowColumnMRUFilterList { get; set; } = true;
    }
}

namespace DevExpress.XtraGrid.Views.Grid
{
    using DevExpress.XtraGrid.Views.Base;

    public enum DrawFocusRectStyle { None, CellFocus, RowFocus, RowFullFocus }

    public class RowClickEventArgs : MouseEventArgs
    {
        public RowClickEventArgs(MouseEventArgs e, int rowHandle) : base(e.Button, e.Clicks, e.X, e.Y, e.Delta) { RowHandle = rowHandle; }
        public int RowHandle { get; private set; }
    }
    public delegate void RowClickEventHandler(object sender, RowClickEventArgs e);

    public class GridView : ColumnView
    {
        public GridView() { }
        public GridViewOptionsView OptionsView { get; } = new GridViewOptionsView();
        public GridOptionsCustomization OptionsCustomization { get; } = new GridOptionsCustomization();
        public GridOptionsMenu OptionsMenu { get; } = new GridOptionsMenu();
        public GridViewAppearances Appearance { get; } = new GridViewAppearances();
        public string GroupPanelText { get; set; }
        public DrawFocusRectStyle FocusRectStyle { get; set; }
        public int RowHeight { get; set; } = -1;
        public int GroupCount { get; set; }
        public object Images { get; set; }
        public BorderStyles BorderStyle { get; set; }
        public int DetailHeight { get; set; } = 350;
        public Rectangle CustomizationFormBounds { get; set; }
        public string PreviewFieldName { get; set; }

        public event RowClickEventHandler RowClick;
        public event RowObjectCustomDrawEventHandler CustomDrawGroupRow;
        public event RowEventHandler GroupRowExpanded;
        public event EventHandler EndGrouping;

        // The view shows its rows ungrouped; group rows (negative handles) keep the state the program last set for all.
        private bool groupsCollapsed;
        public void ExpandAllGroups() { groupsCollapsed = false; }
        public void CollapseAllGroups() { groupsCollapsed = true; }
        public bool GetRowExpanded(int rowHandle) { return rowHandle < 0 && !groupsCollapsed; }
        public string GetGroupRowDisplayText(int rowHandle) { return ""; }
        // The filter editor shows the view's criteria as text, a new one for the column given, to edit and apply.
        public void ShowFilterEditor(GridColumn column)
        {
            using (var f = new Form { Text = "Filter", Width = 560, Height = 170, StartPosition = FormStartPosition.CenterParent, MinimizeBox = false, MaximizeBox = false })
            {
                var fields = new Label { Dock = DockStyle.Top, Height = 36, Padding = new Padding(6), Text = string.Join(" ", VisibleColumns.Where(c => !string.IsNullOrEmpty(c.FieldName)).Select(c => "[" + c.FieldName + "]")) };
                var text = new TextBox { Dock = DockStyle.Top, Text = ActiveFilterString.Length > 0 || column == null ? ActiveFilterString : "[" + column.FieldName + "] Like '%%'" };
                var ok = new Button { Text = "OK", Width = 80, Height = 26, Top = 80, Left = 360 };
                var cancel = new Button { Text = "Cancel", Width = 80, Height = 26, Top = 80, Left = 450, DialogResult = DialogResult.Cancel };
                ok.Click += (s, e) =>
                {
                    string before = ActiveFilterString;
                    try { ActiveFilterString = text.Text; f.DialogResult = DialogResult.OK; }
                    catch (Exception ex) { ActiveFilterString = before; MessageBox.Show(f, ex.Message, f.Text); }
                };
                f.Controls.AddRange(new Control[] { ok, cancel, text, fields });
                f.AcceptButton = ok;
                f.CancelButton = cancel;
                f.ShowDialog(GridControl?.FindForm());
            }
        }

        public ViewInfo.GridHitInfo CalcHitInfo(Point pt)
        {
            var info = new ViewInfo.GridHitInfo();
            var g = Dgv;
            if (g == null) return info;
            var h = g.HitTest(pt.X, pt.Y);
            info.RowHandle = h.RowIndex >= 0 ? h.RowIndex : GridControl.InvalidRowHandle;
            if (h.ColumnIndex >= 0) info.Column = g.Columns[h.ColumnIndex].Tag as GridColumn;
            return info;
        }

        protected override void OnPopulated(DataGridView g)
        {
            g.ColumnHeadersVisible = OptionsView.ShowColumns;
            g.RowHeadersVisible = OptionsView.ShowIndicator;
            g.CellBorderStyle = OptionsView.ShowHorzLines && OptionsView.ShowVertLines ? DataGridViewCellBorderStyle.Single
                : OptionsView.ShowHorzLines ? DataGridViewCellBorderStyle.SingleHorizontal
                : OptionsView.ShowVertLines ? DataGridViewCellBorderStyle.SingleVertical : DataGridViewCellBorderStyle.None;
            if (RowHeight > 0 && !OptionsView.RowAutoHeight) g.RowTemplate.Height = RowHeight;
            if (OptionsView.EnableAppearanceEvenRow && Appearance.EvenRow.Options.UseBackColor) g.AlternatingRowsDefaultCellStyle.BackColor = Appearance.EvenRow.BackColor;
            if (OptionsView.RowAutoHeight) g.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells;
            g.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill;
        }

        protected override void OnGridChanged()
        {
            base.OnGridChanged();
            var g = Dgv;
            if (g == null) return;
            g.CellMouseClick += (s, e) => { if (GridControl.MainView == this && e.RowIndex >= 0) RowClick?.Invoke(this, new RowClickEventArgs(e, e.RowIndex)); };
        }
    }

    public class GridViewOptionsView
    {
        public bool ShowGroupPanel { get; set; } = true;
        public bool ShowIndicator { get; set; } = true;
        public bool ShowColumns { get; set; } = true;
        public bool ShowHorzLines { get; set; } = true;
        public bool ShowVertLines { get; set; } = true;
        public bool ShowDetailButtons { get; set; } = true;
        public bool ShowAutoFilterRow { get; set; }
        public bool ShowPreview { get; set; }
        public bool RowAutoHeight { get; set; }
        public bool EnableAppearanceEvenRow { get; set; }
        public bool AutoCalcPreviewLineCount { get; set; }
    }
    public class GridOptionsCustomization
    {
        public bool AllowGroup { get; set; } = true;
        public bool AllowSort { get; set; } = true;
        public bool AllowColumnMoving { get; set; } = true;
    }
    public class GridOptionsMenu
    {
        public bool EnableColumnMenu { get; set; } = true;
        public bool EnableFooterMenu { get; set; } = true;
        public bool EnableGroupPanelMenu { get; set; } = true;
    }
    public class GridViewPrintOptions
    {
        public bool PrintDetails { get; set; }
    }
    public class GridViewAppearances
    {
        public AppearanceObject HeaderPanel { get; } = new AppearanceObject();
        public AppearanceObject Row { get; } = new AppearanceObject();
        public AppearanceObject OddRow { get; } = new AppearanceObject();
        public AppearanceObject EvenRow { get; } = new AppearanceObject();
        public AppearanceObject FocusedRow { get; } = new AppearanceObject();
        public AppearanceObject FocusedCell { get; } = new AppearanceObject();
        public AppearanceObject SelectedRow { get; } = new AppearanceObject();
        public AppearanceObject HideSelectionRow { get; } = new AppearanceObject();
        public AppearanceObject GroupRow { get; } = new AppearanceObject();
        public AppearanceObject GroupPanel { get; } = new AppearanceObject();
        public AppearanceObject GroupFooter { get; } = new AppearanceObject();
        public AppearanceObject GroupButton { get; } = new AppearanceObject();
        public AppearanceObject FooterPanel { get; } = new AppearanceObject();
        public AppearanceObject Preview { get; } = new AppearanceObject();
        public AppearanceObject Empty { get; } = new AppearanceObject();
        public AppearanceObject HorzLine { get; } = new AppearanceObject();
        public AppearanceObject VertLine { get; } = new AppearanceObject();
        public AppearanceObject ColumnFilterButton { get; } = new AppearanceObject();
        public AppearanceObject ColumnFilterButtonActive { get; } = new AppearanceObject();
        public AppearanceObject DetailTip { get; } = new AppearanceObject();
        public AppearanceObject FilterCloseButton { get; } = new AppearanceObject();
        public AppearanceObject FilterPanel { get; } = new AppearanceObject();
        public AppearanceObject FixedLine { get; } = new AppearanceObject();
        public AppearanceObject RowSeparator { get; } = new AppearanceObject();
    }
}

namespace DevExpress.XtraGrid.Views.Grid.ViewInfo
{
    public class GridGroupRowInfo
    {
        public DevExpress.XtraGrid.Columns.GridColumn Column { get; set; }
        public Rectangle Bounds { get; set; }
        public Rectangle ButtonBounds { get; set; }
        public object EditValue { get; set; }
    }

    public class GridHitInfo
    {
        public int RowHandle { get; set; } = GridControl.InvalidRowHandle;
        public DevExpress.XtraGrid.Columns.GridColumn Column { get; set; }
    }
}
