// Stands in for DevExpress.XtraVerticalGrid (PropertyGridControl, its rows and row properties, custom-draw and
// cell-change events): a scrolling Windows Forms control that lists category rows and caption/value rows, reads each
// value from the selected object by its field path, lets the caller change the shown text, and edits a value in place.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.XtraEditors.Repository;
using DevExpress.XtraVerticalGrid.Events;
using DevExpress.XtraVerticalGrid.Rows;

namespace DevExpress.XtraVerticalGrid
{
    public enum ShowButtonModeEnum { ShowOnlyInEditor }
    public enum TreeButtonStyle { TreeView, ExplorerBar }

    public class VGridOptionsBehavior
    {
        public bool Editable { get; set; } = true;
    }

    public class VGridOptionsView
    {
        public bool AutoScaleBands { get; set; }
    }

    public class VGridRows : Collection<BaseRow>
    {
        internal VGridControlBase Grid;
        public void AddRange(BaseRow[] rows) { foreach (var r in rows) Add(r); }
        protected override void InsertItem(int index, BaseRow row)
        {
            base.InsertItem(index, row);
            Grid?.Invalidate();
        }
    }

    public class VGridControlBase : Control, ISupportInitialize
    {
        const int RowHeight = 18;
        readonly VScrollBar scroll = new VScrollBar { Dock = DockStyle.Right };
        readonly TextBox editor = new TextBox { Visible = false, BorderStyle = BorderStyle.None };
        readonly List<Tuple<Rectangle, BaseRow, int>> cells = new List<Tuple<Rectangle, BaseRow, int>>();
        Tuple<Rectangle, BaseRow, int> editing;

        public VGridControlBase()
        {
            Rows = new VGridRows { Grid = this };
            SetStyle(ControlStyles.ResizeRedraw | ControlStyles.OptimizedDoubleBuffer | ControlStyles.AllPaintingInWmPaint | ControlStyles.Selectable, true);
            BackColor = SystemColors.Window;
            Controls.Add(scroll);
            Controls.Add(editor);
            scroll.ValueChanged += (s, e) => Invalidate();
            editor.KeyDown += (s, e) => { if (e.KeyCode == Keys.Enter) CloseEditor(); else if (e.KeyCode == Keys.Escape) { editing = null; editor.Visible = false; } };
            editor.LostFocus += (s, e) => CloseEditor();
        }

        public event CustomDrawRowValueCellEventHandler CustomDrawRowValueCell;

        public VGridRows Rows { get; }
        public RepositoryItemCollection RepositoryItems { get; } = new RepositoryItemCollection();
        public VGridOptionsBehavior OptionsBehavior { get; } = new VGridOptionsBehavior();
        public VGridOptionsView OptionsView { get; } = new VGridOptionsView();
        public ShowButtonModeEnum ShowButtonMode { get; set; }
        public TreeButtonStyle TreeButtonStyle { get; set; }
        public int RecordWidth { get; set; } = 100;
        public int RowHeaderWidth { get; set; } = 100;
        public AppearanceObject Appearance { get; } = new AppearanceObject();

        public void BeginInit() { }
        public void EndInit() { Invalidate(); }

        protected virtual object DataObject => null;

        internal object GetValue(RowProperties p)
        {
            if (string.IsNullOrEmpty(p.FieldName) || DataObject == null) return p.StoredValue;
            object value = DataObject;
            foreach (var part in p.FieldName.Split('.'))
            {
                if (value == null) return null;
                var prop = TypeDescriptor.GetProperties(value)[part];
                if (prop != null) { value = prop.GetValue(value); continue; }
                var field = value.GetType().GetField(part, BindingFlags.Public | BindingFlags.Instance);
                if (field == null) return null;
                value = field.GetValue(value);
            }
            return value;
        }

        internal void SetValue(RowProperties p, object value)
        {
            if (string.IsNullOrEmpty(p.FieldName) || DataObject == null) { p.StoredValue = value; Invalidate(); return; }
            object target = DataObject;
            var parts = p.FieldName.Split('.');
            for (int i = 0; i < parts.Length - 1 && target != null; i++) target = TypeDescriptor.GetProperties(target)[parts[i]]?.GetValue(target);
            if (target == null) return;
            var prop = TypeDescriptor.GetProperties(target)[parts[parts.Length - 1]];
            if (prop != null && !prop.IsReadOnly)
            {
                var type = Nullable.GetUnderlyingType(prop.PropertyType) ?? prop.PropertyType;
                prop.SetValue(target, value == null || value is string s && s == "" && type != typeof(string) ? null : Convert.ChangeType(value, type));
            }
            Invalidate();
        }

        int TotalRows()
        {
            int n = 0;
            void Count(IEnumerable<BaseRow> rows) { foreach (var r in rows.Where(r => r.Visible)) { n++; if (r.Expanded) Count(r.ChildRows); } }
            Count(Rows);
            return n;
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            cells.Clear();
            int total = TotalRows(), visible = Math.Max(1, ClientSize.Height / RowHeight);
            scroll.Maximum = Math.Max(0, total - 1);
            scroll.LargeChange = visible;
            scroll.Visible = total > visible;
            int width = ClientSize.Width - (scroll.Visible ? scroll.Width : 0);
            int y = -scroll.Value * RowHeight;
            var bold = new Font(Font, FontStyle.Bold);
            void Draw(IEnumerable<BaseRow> rows, int indent)
            {
                foreach (var row in rows.Where(r => r.Visible))
                {
                    int h = RowHeight;
                    var r = new Rectangle(0, y, width, h);
                    if (row is CategoryRow)
                    {
                        e.Graphics.FillRectangle(SystemBrushes.Control, r);
                        TextRenderer.DrawText(e.Graphics, (row.Expanded ? "- " : "+ ") + row.Properties.Caption, bold, new Rectangle(indent + 2, y, width, h), SystemColors.ControlText, TextFormatFlags.VerticalCenter);
                        cells.Add(Tuple.Create(r, row, -1));
                    }
                    else
                    {
                        var props = row.AllProperties;
                        int cellWidth = props.Count == 0 ? width : width / props.Count;
                        for (int i = 0; i < props.Count; i++)
                        {
                            var p = props[i];
                            int x = i * cellWidth, header = Math.Min(RowHeaderWidth, cellWidth / 2);
                            TextRenderer.DrawText(e.Graphics, p.Caption, Font, new Rectangle(x + indent + 2, y, header - indent - 2, h), SystemColors.GrayText, TextFormatFlags.VerticalCenter | TextFormatFlags.EndEllipsis);
                            var cell = new Rectangle(x + header, y, cellWidth - header, h);
                            var value = GetValue(p);
                            var args = new CustomDrawRowValueCellEventArgs(row, i, p, value, p.Format.GetDisplayText(value), e.Graphics, cell, Appearance);
                            CustomDrawRowValueCell?.Invoke(this, args);
                            if (!args.Handled) TextRenderer.DrawText(e.Graphics, args.CellText, Font, cell, ForeColor, TextFormatFlags.VerticalCenter | TextFormatFlags.EndEllipsis);
                            cells.Add(Tuple.Create(cell, row, i));
                        }
                    }
                    e.Graphics.DrawLine(SystemPens.ControlLight, 0, y + h - 1, width, y + h - 1);
                    y += h;
                    if (row.Expanded) Draw(row.ChildRows, indent + 8);
                }
            }
            Draw(Rows, 0);
        }

        protected override void OnMouseWheel(MouseEventArgs e)
        {
            base.OnMouseWheel(e);
            scroll.Value = Math.Max(0, Math.Min(scroll.Maximum, scroll.Value - Math.Sign(e.Delta) * 3));
        }

        protected override void OnMouseClick(MouseEventArgs e)
        {
            base.OnMouseClick(e);
            var hit = cells.FirstOrDefault(c => c.Item1.Contains(e.Location));
            if (hit == null) return;
            if (hit.Item3 < 0) { hit.Item2.Expanded = !hit.Item2.Expanded; Invalidate(); return; }
            var p = hit.Item2.AllProperties[hit.Item3];
            if (!OptionsBehavior.Editable || p.ReadOnly) return;
            editing = hit;
            editor.Bounds = hit.Item1;
            editor.Text = Convert.ToString(GetValue(p));
            editor.Visible = true;
            editor.Focus();
        }

        void CloseEditor()
        {
            var cell = editing;
            editing = null;
            editor.Visible = false;
            if (cell == null) return;
            var p = cell.Item2.AllProperties[cell.Item3];
            SetValue(p, editor.Text);
        }
    }

    public class PropertyGridControl : VGridControlBase
    {
        object selected;
        public object SelectedObject { get { return selected; } set { selected = value; Invalidate(); } }
        protected override object DataObject => selected;
    }

}

namespace DevExpress.XtraVerticalGrid.Rows
{
    public class RowProperties
    {
        public RowProperties() { }
        internal object StoredValue;
        public string Caption { get; set; } = "";
        public string FieldName { get; set; } = "";
        public FormatInfo Format { get; } = new FormatInfo();
        public RepositoryItem RowEdit { get; set; }
        public bool ReadOnly { get; set; }
    }

    public class EditorRowProperties : RowProperties { }
    public class CategoryRowProperties : RowProperties { }

    public class MultiEditorRowProperties : RowProperties
    {
        public MultiEditorRowProperties() { }
        public int CellWidth { get; set; }
    }

    public class MultiEditorRowPropertiesCollection : Collection<MultiEditorRowProperties>
    {
        internal MultiEditorRowPropertiesCollection() { }
        public void AddRange(MultiEditorRowProperties[] props) { foreach (var p in props) Add(p); }
    }

    public abstract class BaseRow : Component
    {
        protected BaseRow() { ChildRows = new VGridRows(); }
        public string Name { get; set; }
        public VGridRows ChildRows { get; }
        public bool Expanded { get; set; } = true;
        public bool Visible { get; set; } = true;
        public int Height { get; set; }
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public abstract RowProperties Properties { get; }
        public virtual RowProperties GetRowProperties(int index) { return Properties; }
        internal virtual IList<RowProperties> AllProperties => new[] { Properties };
    }

    public class EditorRow : BaseRow
    {
        readonly EditorRowProperties props = new EditorRowProperties();
        public EditorRow() { }
        public override RowProperties Properties => props;
    }

    public class CategoryRow : BaseRow
    {
        readonly CategoryRowProperties props = new CategoryRowProperties();
        public CategoryRow() { }
        public override RowProperties Properties => props;
        internal override IList<RowProperties> AllProperties => new RowProperties[0];
    }

    public class MultiEditorRow : BaseRow
    {
        public MultiEditorRow() { PropertiesCollection = new MultiEditorRowPropertiesCollection(); }
        public MultiEditorRowPropertiesCollection PropertiesCollection { get; }
        public override RowProperties Properties => PropertiesCollection.Count > 0 ? PropertiesCollection[0] : null;
        public override RowProperties GetRowProperties(int index) { return PropertiesCollection[index]; }
        internal override IList<RowProperties> AllProperties => PropertiesCollection.Cast<RowProperties>().ToList();
    }
}

namespace DevExpress.XtraVerticalGrid.Events
{
    public delegate void CustomDrawRowValueCellEventHandler(object sender, CustomDrawRowValueCellEventArgs e);
    public class CustomDrawRowValueCellEventArgs : EventArgs
    {
        public CustomDrawRowValueCellEventArgs(BaseRow row, int cellIndex, RowProperties properties, object cellValue, string cellText, Graphics graphics, Rectangle bounds, AppearanceObject appearance)
        {
            Row = row; CellIndex = cellIndex; CellValue = cellValue; CellText = cellText;
        }
        public BaseRow Row { get; }
        public int CellIndex { get; }
        public object CellValue { get; }
        public string CellText { get; set; }
        public bool Handled { get; set; }
    }
}
