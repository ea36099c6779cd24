// Stands in for DevExpress.XtraPivotGrid: a PivotGridControl over a DataGridView that sums its data field over the
// row fields (a row per value combination) and the column fields (a column per value combination), honours the
// fields' filter values and unbound fields, keeps its layout as XML, prints and exports the table, and gives a chart
// its cells as (Series, Arguments, Values) rows.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using System.Xml.Linq;
using DevExpress.Data;
using DevExpress.Utils;
using DevExpress.XtraPrinting;

namespace DevExpress.XtraPivotGrid
{
    public enum PivotArea { RowArea, ColumnArea, FilterArea, DataArea }
    public enum PivotChartFieldValuesProvideMode { Default, Value, DisplayText }

    public class CustomFieldDataEventArgs : EventArgs
    {
        internal CustomFieldDataEventArgs(PivotGridField field, int row) { Field = field; ListSourceRowIndex = row; }
        public PivotGridField Field { get; private set; }
        public int ListSourceRowIndex { get; private set; }
        public object Value { get; set; }
    }
    public delegate void CustomFieldDataEventHandler(object sender, CustomFieldDataEventArgs e);

    public class PivotGridFieldFilterValues
    {
        readonly List<object> values = new List<object>();
        internal PivotGridFieldFilterValues() { }
        public int Count { get { return values.Count; } }
        public void Add(object value) { if (!values.Contains(value)) values.Add(value); }
        public void Remove(object value) { values.Remove(value); }
        public void Clear() { values.Clear(); }
        // Values listed are left out.
        internal bool Keeps(object value) { return !values.Any(v => Equals(v, value) || Equals(Convert.ToString(v), Convert.ToString(value))); }
    }

    public class PivotGridField : Component
    {
        internal PivotGridControl Owner;
        public string Name { get; set; }
        public string FieldName { get; set; } = "";
        public string Caption { get; set; }
        public PivotArea Area { get; set; }
        public int AreaIndex { get; set; }
        public bool Visible { get; set; } = true;
        public string UnboundFieldName { get; set; }
        public UnboundColumnType UnboundType { get; set; }
        public FormatInfo CellFormat { get; } = new FormatInfo();
        public FormatInfo ValueFormat { get; } = new FormatInfo();
        public PivotGridFieldFilterValues FilterValues { get; } = new PivotGridFieldFilterValues();
        public int TopValueCount { get; set; }
        public bool TopValueShowOthers { get; set; }

        public object[] GetUniqueValues()
        {
            return Owner == null ? new object[0] : Owner.Records().Select(r => Owner.Value(r.Item1, r.Item2, this)).Distinct().ToArray();
        }
        internal string Text(object v) { return ValueFormat.GetDisplayText(v); }
        public override string ToString() { return Caption ?? FieldName; }
    }

    public class PivotGridFieldCollection : CollectionBase
    {
        readonly PivotGridControl owner;
        internal PivotGridFieldCollection(PivotGridControl owner) { this.owner = owner; }
        public PivotGridField this[string name] { get { return List.Cast<PivotGridField>().FirstOrDefault(f => f.Name == name || f.FieldName == name); } }
        public int Add(PivotGridField f) { f.Owner = owner; return List.Add(f); }
        public void AddRange(PivotGridField[] fields) { foreach (var f in fields) Add(f); }
    }

    public class PivotGridCells
    {
        readonly PivotGridControl owner;
        internal PivotGridCells(PivotGridControl owner) { this.owner = owner; }
        public int ColumnCount { get { return owner.Table().Headers.Length - owner.RowFields.Count; } }
        public int RowCount { get { return owner.Table().Rows.Count; } }
        public Rectangle Selection { get; set; }
    }

    public class PivotGridOptionsChartDataSource
    {
        public PivotChartFieldValuesProvideMode FieldValuesProvideMode { get; set; }
        public bool ProvideColumnGrandTotals { get; set; } = true;
        public bool ProvideDataByColumns { get; set; } = true;
    }
    public class PivotGridOptionsCustomization
    {
        public bool AllowFilter { get; set; } = true;
    }
    public class Prefilter
    {
        public void ChangePrefilterVisible() { }
    }

    public class PivotChartRow
    {
        public string Series { get; set; }
        public string Arguments { get; set; }
        public double Values { get; set; }
    }

    public class PivotGridControl : PrintableControl, ISupportInitialize, IListSource
    {
        readonly DataGridView grid = new DataGridView { Dock = DockStyle.Fill, ReadOnly = true, AllowUserToAddRows = false, RowHeadersVisible = false, AutoGenerateColumns = true };
        object dataSource;
        int updating;

        public PivotGridControl()
        {
            Controls.Add(grid);
            Fields = new PivotGridFieldCollection(this);
            Cells = new PivotGridCells(this);
        }
        public PivotGridFieldCollection Fields { get; private set; }
        public PivotGridCells Cells { get; private set; }
        public PivotGridOptionsChartDataSource OptionsChartDataSource { get; } = new PivotGridOptionsChartDataSource();
        public PivotGridOptionsCustomization OptionsCustomization { get; } = new PivotGridOptionsCustomization();
        public Prefilter Prefilter { get; } = new Prefilter();
        public object DataSource { get { return dataSource; } set { dataSource = value; RefreshData(); } }
        public event CustomFieldDataEventHandler CustomUnboundFieldData;
        public event EventHandler ShowCustomizationForm;
        public event EventHandler HideCustomizationForm;

        public void BeginInit() { updating++; }
        public void EndInit() { updating--; RefreshData(); }
        public void BeginUpdate() { updating++; }
        public void EndUpdate() { if (--updating <= 0) { updating = 0; RefreshData(); } }
        public void FieldsCustomization() { }
        public void DestroyCustomization() { }

        internal IEnumerable<Tuple<object, int>> Records()
        {
            var list = dataSource == null ? null : ListBindingHelper.GetList(dataSource) as IEnumerable;
            return list == null ? Enumerable.Empty<Tuple<object, int>>() : list.Cast<object>().Select((r, i) => Tuple.Create(r, i));
        }

        internal object Value(object record, int index, PivotGridField f)
        {
            if (!string.IsNullOrEmpty(f.UnboundFieldName) || string.IsNullOrEmpty(f.FieldName))
            {
                if (CustomUnboundFieldData == null) return null;
                var e = new CustomFieldDataEventArgs(f, index);
                CustomUnboundFieldData(this, e);
                return e.Value;
            }
            return TypeDescriptor.GetProperties(record).Find(f.FieldName, true)?.GetValue(record);
        }

        IEnumerable<PivotGridField> InArea(PivotArea a) { return Fields.Cast<PivotGridField>().Where(f => f.Visible && f.Area == a).OrderBy(f => f.AreaIndex); }
        internal List<PivotGridField> RowFields { get { return InArea(PivotArea.RowArea).ToList(); } }

        // The pivot: one row per combination of row-field values, one column per combination of column-field values.
        internal PrintTable Table()
        {
            var rowF = RowFields;
            var colF = InArea(PivotArea.ColumnArea).ToList();
            var data = InArea(PivotArea.DataArea).FirstOrDefault();
            var recs = Records().Where(r => Fields.Cast<PivotGridField>().All(f => f.FilterValues.Count == 0 || f.FilterValues.Keeps(Value(r.Item1, r.Item2, f)))).ToList();
            Func<Tuple<object, int>, List<PivotGridField>, string> key = (r, fs) => string.Join(" | ", fs.Select(f => f.Text(Value(r.Item1, r.Item2, f))));
            var colKeys = recs.Select(r => new { k = key(r, colF), s = colF.Select(f => Value(r.Item1, r.Item2, f)).ToArray() })
                .GroupBy(x => x.k).OrderBy(g => g.First().s, ArrayOrder.Instance).Select(g => g.Key).ToList();
            if (colF.Count == 0) colKeys = new List<string> { data?.Caption ?? "" };
            var t = new PrintTable { Headers = rowF.Select(f => f.ToString()).Concat(colKeys).ToArray() };
            var groups = recs.GroupBy(r => key(r, rowF)).OrderBy(g => rowF.Select(f => Value(g.First().Item1, g.First().Item2, f)).ToArray(), ArrayOrder.Instance);
            foreach (var g in groups)
            {
                var first = g.First();
                var cells = rowF.Select(f => f.Text(Value(first.Item1, first.Item2, f))).ToList();
                foreach (var ck in colKeys)
                {
                    var vals = g.Where(r => colF.Count == 0 || key(r, colF) == ck).Select(r => data == null ? 1m : ToDecimal(Value(r.Item1, r.Item2, data))).ToList();
                    cells.Add(vals.Count == 0 ? "" : data == null ? vals.Count.ToString() : data.CellFormat.GetDisplayText(vals.Sum()));
                }
                t.Rows.Add(cells.ToArray());
            }
            return t;
        }
        static decimal ToDecimal(object v) { try { return v == null || v is DBNull ? 0 : Convert.ToDecimal(v); } catch { return 0; } }

        class ArrayOrder : IComparer<object[]>
        {
            public static readonly ArrayOrder Instance = new ArrayOrder();
            public int Compare(object[] a, object[] b)
            {
                for (int i = 0; i < Math.Min(a.Length, b.Length); i++)
                {
                    int c = a[i] == null ? (b[i] == null ? 0 : -1) : b[i] == null ? 1 : a[i].GetType() == b[i].GetType() ? Comparer.Default.Compare(a[i], b[i]) : string.CompareOrdinal(a[i].ToString(), b[i].ToString());
                    if (c != 0) return c;
                }
                return a.Length - b.Length;
            }
        }

        public void RefreshData()
        {
            if (updating > 0) return;
            var t = Table();
            var dt = new System.Data.DataTable();
            foreach (var h in t.Headers) dt.Columns.Add(dt.Columns.Contains(h) ? h + " " : h);
            foreach (var r in t.Rows) dt.Rows.Add(r);
            grid.DataSource = dt;
            Refreshed?.Invoke(this, EventArgs.Empty);
        }

        // A chart bound to the pivot grid draws again when the grid's data change.
        internal event EventHandler Refreshed;

        bool IListSource.ContainsListCollection { get { return false; } }
        IList IListSource.GetList()
        {
            var t = Table();
            int n = RowFields.Count;
            var rows = new List<PivotChartRow>();
            foreach (var r in t.Rows)
                for (int c = n; c < t.Headers.Length; c++)
                {
                    decimal v;
                    decimal.TryParse(System.Text.RegularExpressions.Regex.Replace(r[c] ?? "", @"[^\d\-.,]", ""), out v);
                    var arg = string.Join(" | ", r.Take(n));
                    rows.Add(OptionsChartDataSource.ProvideDataByColumns
                        ? new PivotChartRow { Series = arg, Arguments = t.Headers[c], Values = (double)v }
                        : new PivotChartRow { Series = t.Headers[c], Arguments = arg, Values = (double)v });
                }
            return rows;
        }

        // The layout is each field's area, place and visibility.
        public void SaveLayoutToXml(string path) { using (var s = File.Create(path)) SaveLayoutToStream(s); }
        public void SaveLayoutToStream(Stream stream)
        {
            new XElement("PivotLayout", Fields.Cast<PivotGridField>().Select(f => new XElement("Field", new XAttribute("Name", f.Name ?? f.FieldName),
                new XAttribute("Area", f.Area), new XAttribute("AreaIndex", f.AreaIndex), new XAttribute("Visible", f.Visible)))).Save(stream);
        }
        public void RestoreLayoutFromXml(string path) { using (var s = File.OpenRead(path)) RestoreLayoutFromStream(s); }
        public void RestoreLayoutFromStream(Stream stream)
        {
            foreach (var e in XElement.Load(stream).Elements("Field"))
            {
                var f = Fields[(string)e.Attribute("Name")];
                if (f == null) continue;
                f.Area = (PivotArea)Enum.Parse(typeof(PivotArea), (string)e.Attribute("Area"));
                f.AreaIndex = (int)e.Attribute("AreaIndex");
                f.Visible = (bool)e.Attribute("Visible");
            }
            RefreshData();
        }

        internal override void AddTo(PrintDoc doc) { doc.AddTable(Table()); }
    }
}
