// Stands in for DevExpress.XtraCharts: a ChartControl that draws its series itself (pie slices, lines, step lines
// and bars) from points given or drawn from a bound list (rows kept by the series' data filters, grouped by the
// argument member and summed by the summary function), with titles, a click that selects a slice or a title, and
// a picture of itself for printing.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using DevExpress.XtraPrinting;
using DevExpress.XtraCharts.Printing;

namespace DevExpress.XtraCharts
{
    public enum DataFilterCondition { Equal, NotEqual, GreaterThan, GreaterThanOrEqual, LessThan, LessThanOrEqual }
    public enum ScaleType { Qualitative, Numerical, DateTime, Auto }
    public enum SortingMode { None, Ascending, Descending }
    public enum SeriesPointKey { Argument, Value_1, Value_2, Value_3, Value_4 }
    public enum SeriesSelectionMode { Series, Point, Argument }
    public enum PieExplodeMode { None, All, MinValue, MaxValue, UsePoints, UseFilters, Others }
    public enum NumericFormat { General, Scientific, FixedPoint, Currency, Percent, Number }
    public enum PointView { Argument, Values, ArgumentAndValues, SeriesName, Undefined }
    public enum ResolveOverlappingMode { None, Default, HideOverlapped, JustifyAroundPoint, JustifyAllAroundPoint }
    public enum LegendAlignmentHorizontal { Left, LeftOutside, Center, Right, RightOutside }
    public enum LegendAlignmentVertical { Top, TopOutside, Center, Bottom, BottomOutside }

    public class DataFilter
    {
        public DataFilter(string columnName, string dataType, DataFilterCondition condition, object value) { ColumnName = columnName; DataType = dataType; Condition = condition; Value = value; }
        public string ColumnName { get; set; }
        public string DataType { get; set; }
        public DataFilterCondition Condition { get; set; }
        public object Value { get; set; }

        internal bool Keeps(object record)
        {
            var p = TypeDescriptor.GetProperties(record).Find(ColumnName ?? "", true);
            if (p == null) return true;
            object v = p.GetValue(record), w = Value;
            if (w != null && v != null && w.GetType() != v.GetType()) try { w = Convert.ChangeType(w, v.GetType()); } catch { w = w.ToString(); v = v.ToString(); }
            int c = v == null ? (w == null ? 0 : -1) : w == null ? 1 : Comparer.Default.Compare(v, w);
            switch (Condition)
            {
                case DataFilterCondition.Equal: return c == 0;
                case DataFilterCondition.NotEqual: return c != 0;
                case DataFilterCondition.GreaterThan: return c > 0;
                case DataFilterCondition.GreaterThanOrEqual: return c >= 0;
                case DataFilterCondition.LessThan: return c < 0;
                default: return c <= 0;
            }
        }
    }
    public class DataFilterCollection : List<DataFilter>
    {
        public void ClearAndAddRange(DataFilter[] filters) { Clear(); AddRange(filters); }
    }

    public class SeriesPoint
    {
        public SeriesPoint(object argument, params double[] values) { Argument = Convert.ToString(argument); Values = values; }
        public string Argument { get; set; }
        public double[] Values { get; set; } = new double[1];
        public object Tag { get; set; }
        public double Value { get { return Values.Length > 0 ? Values[0] : 0; } }
    }
    public class SeriesPointCollection : List<SeriesPoint> { }

    public class NumericOptions
    {
        public NumericFormat Format { get; set; }
        public int Precision { get; set; } = 2;
    }
    public class PointOptions
    {
        public PointView PointView { get; set; }
        public NumericOptions ValueNumericOptions { get; } = new NumericOptions();
    }
    public class PiePointOptions : PointOptions
    {
    }

    public class SeriesLabelBase : ISupportInitialize
    {
        public bool LineVisible { get; set; }
        public ResolveOverlappingMode ResolveOverlappingMode { get; set; }
        public void BeginInit() { }
        public void EndInit() { }
    }
    public class PieSeriesLabel : SeriesLabelBase
    {
    }
    public class PointSeriesLabel : SeriesLabelBase
    {
        public int Angle { get; set; }
    }
    public class SideBySideBarSeriesLabel : SeriesLabelBase
    {
    }

    public class SeriesViewBase : ISupportInitialize
    {
        public void BeginInit() { }
        public void EndInit() { }
    }
    public class PieSeriesView : SeriesViewBase
    {
        public PieExplodeMode ExplodeMode { get; set; }
        public bool RuntimeExploding { get; set; }
    }
    public class XYDiagramSeriesViewBase : SeriesViewBase
    {
        public AxisXBase AxisX { get; } = new AxisXBase();
        public AxisYBase AxisY { get; } = new AxisYBase();
    }
    public class LineSeriesView : XYDiagramSeriesViewBase
    {
    }
    public class StepLineSeriesView : LineSeriesView
    {
    }
    public class SideBySideBarSeriesView : XYDiagramSeriesViewBase
    {
        public bool ColorEach { get; set; }
    }
    public class BorderOptions { public bool Visible { get; set; } = true; }

    public class TopNOptions
    {
        public bool Enabled { get; set; }
        public int Count { get; set; } = 5;
        public bool ShowOthers { get; set; } = true;
        public string OthersArgument { get; set; } = "Others";
    }

    public class Series : ISupportInitialize
    {
        public Series() { }
        public string Name { get; set; }
        public bool Visible { get; set; } = true;
        public object DataSource { get; set; }
        public string ArgumentDataMember { get; set; }
        public ScaleType ArgumentScaleType { get; set; }
        public string SummaryFunction { get; set; }
        public ValueDataMemberCollection ValueDataMembers { get; } = new ValueDataMemberCollection();
        public string ValueDataMembersSerializable { get { return string.Join(";", ValueDataMembers); } set { ValueDataMembers.Clear(); ValueDataMembers.AddRange((value ?? "").Split(new[] { ';' }, StringSplitOptions.RemoveEmptyEntries)); } }
        public DataFilterCollection DataFilters { get; } = new DataFilterCollection();
        public SeriesPointCollection Points { get; } = new SeriesPointCollection();
        public SeriesViewBase View { get; set; } = new SideBySideBarSeriesView();
        public SeriesLabelBase Label { get; set; } = new SeriesLabelBase();
        public PointOptions PointOptions { get; set; } = new PointOptions();
        public PointOptions LegendPointOptions { get; set; } = new PointOptions();
        public bool SynchronizePointOptions { get; set; } = true;
        public SortingMode SeriesPointsSorting { get; set; }
        public SeriesPointKey SeriesPointsSortingKey { get; set; }
        public TopNOptions TopNOptions { get; } = new TopNOptions();
        public string LegendText { get; set; }
        public void BeginInit() { }
        public void EndInit() { }

        // The points drawn: those given, or those made from the bound rows.
        internal List<SeriesPoint> Shown()
        {
            var pts = DataSource == null ? Points.ToList() : FromData();
            if (SeriesPointsSorting != SortingMode.None)
            {
                Func<SeriesPoint, object> key = SeriesPointsSortingKey == SeriesPointKey.Argument ? p => (object)p.Argument : p => p.Value;
                pts = (SeriesPointsSorting == SortingMode.Ascending ? pts.OrderBy(key) : pts.OrderByDescending(key)).ToList();
            }
            if (TopNOptions.Enabled && pts.Count > TopNOptions.Count)
            {
                var top = pts.OrderByDescending(p => Math.Abs(p.Value)).Take(TopNOptions.Count).ToList();
                var rest = pts.Except(top).Sum(p => p.Value);
                pts = pts.Where(top.Contains).ToList();
                if (TopNOptions.ShowOthers) pts.Add(new SeriesPoint(TopNOptions.OthersArgument, rest));
            }
            return pts;
        }

        List<SeriesPoint> FromData()
        {
            var list = ListBindingHelper.GetList(DataSource) as IEnumerable;
            var rows = list == null ? new List<object>() : list.Cast<object>().Where(r => DataFilters.All(f => f.Keeps(r))).ToList();
            var m = Regex.Match(SummaryFunction ?? "", @"^\s*(\w+)\s*\(\s*\[([^\]]+)\]\s*\)");
            string valueMember = m.Success ? m.Groups[2].Value : ValueDataMembers.FirstOrDefault();
            string fn = m.Success ? m.Groups[1].Value.ToUpperInvariant() : null;
            Func<object, string, object> get = (r, n) => string.IsNullOrEmpty(n) ? null : TypeDescriptor.GetProperties(r).Find(n, true)?.GetValue(r);
            Func<object, double> num = v => v == null || v is DBNull ? 0 : Convert.ToDouble(v);
            var points = new List<SeriesPoint>();
            foreach (var g in rows.GroupBy(r => get(r, ArgumentDataMember)))
            {
                var vals = g.Select(r => num(get(r, valueMember))).ToList();
                double v = fn == null ? vals.LastOrDefault() : fn == "COUNT" ? vals.Count : fn == "AVERAGE" ? vals.DefaultIfEmpty().Average()
                    : fn == "MIN" ? vals.DefaultIfEmpty().Min() : fn == "MAX" ? vals.DefaultIfEmpty().Max() : vals.Sum();
                points.Add(new SeriesPoint(g.Key, v) { Tag = g.Key });
            }
            return points;
        }
    }
    public class ValueDataMemberCollection : List<string>
    {
        public void AddRange(params string[] members) { base.AddRange(members); }
    }
    public class SeriesCollection : List<Series>
    {
        public new void AddRange(IEnumerable<Series> series) { base.AddRange(series); }
    }

    public class ChartTitle : ISupportInitialize
    {
        public string Text { get; set; }
        public Font Font { get; set; } = new Font("Tahoma", 12f);
        public Color TextColor { get; set; } = Color.Black;
        public bool Visible { get; set; } = true;
        public bool Antialiasing { get; set; }
        public StringAlignment Alignment { get; set; } = StringAlignment.Center;
        internal RectangleF Bounds;
        public void BeginInit() { }
        public void EndInit() { }
    }
    public class ChartTitleCollection : List<ChartTitle> { }

    public class Legend
    {
        public bool Visible { get; set; } = true;
        public LegendAlignmentHorizontal AlignmentHorizontal { get; set; } = LegendAlignmentHorizontal.RightOutside;
        public LegendAlignmentVertical AlignmentVertical { get; set; }
        public double MaxHorizontalPercentage { get; set; } = 100;
        public Color BackColor { get; set; }
    }

    public class AxisLabel
    {
        public int Angle { get; set; }
        public bool Antialiasing { get; set; }
        public bool Staggered { get; set; }
        public string BeginText { get; set; }
        public string EndText { get; set; }
    }
    public class AxisTitle
    {
        public string Text { get; set; }
        public bool Visible { get; set; }
    }
    public class AxisRange
    {
        public bool SideMarginsEnabled { get; set; } = true;
        public AxisRange ScrollingRange { get { return this; } }
    }
    public class Axis
    {
        public AxisLabel Label { get; } = new AxisLabel();
        public AxisRange Range { get; } = new AxisRange();
        public double GridSpacing { get; set; } = 1;
        public bool GridSpacingAuto { get; set; } = true;
        public string VisibleInPanesSerializable { get; set; }
        public AxisTitle Title { get; } = new AxisTitle();
    }
    public class AxisXBase : Axis { }
    public class AxisYBase : Axis { }
    public class XYDiagramPane { public Color BackColor { get; set; } }
    public class Diagram : ISupportInitialize { public void BeginInit() { } public void EndInit() { } }
    public class XYDiagram : Diagram
    {
        public Axis AxisX { get; } = new Axis();
        public Axis AxisY { get; } = new Axis();
        public XYDiagramPane DefaultPane { get; } = new XYDiagramPane();
        public int LabelsResolveOverlappingMinIndent { get; set; }
    }

    public class HotTrackEventArgs : EventArgs
    {
        public HotTrackEventArgs(object obj, object additional) { Object = obj; AdditionalObject = additional; }
        public object Object { get; private set; }
        public object AdditionalObject { get; private set; }
        public bool Cancel { get; set; }
    }
    public delegate void HotTrackEventHandler(object sender, HotTrackEventArgs e);

    public class ChartOptionsPrint { public PrintSizeMode SizeMode { get; set; } }

    public class ChartControl : Control, ISupportInitialize, IPrintSource
    {
        static readonly Color[] Palette = { Color.SteelBlue, Color.IndianRed, Color.OliveDrab, Color.Goldenrod, Color.MediumPurple, Color.Teal, Color.Coral, Color.SlateGray, Color.Orchid, Color.DarkKhaki, Color.CadetBlue };
        readonly List<Tuple<Series, SeriesPoint, float, float>> slices = new List<Tuple<Series, SeriesPoint, float, float>>();
        RectangleF pie;

        public ChartControl() { DoubleBuffered = true; BackColor = Color.White; }
        public SeriesCollection Series { get; } = new SeriesCollection();
        public Series[] SeriesSerializable { get { return Series.ToArray(); } set { Series.Clear(); Series.AddRange(value); Invalidate(); } }
        public Series SeriesTemplate { get; } = new Series();
        public string SeriesDataMember { get; set; }
        object dataSource;
        public object DataSource
        {
            get { return dataSource; }
            set
            {
                if (dataSource is DevExpress.XtraPivotGrid.PivotGridControl old) old.Refreshed -= Redraw;
                dataSource = value;
                if (value is DevExpress.XtraPivotGrid.PivotGridControl pivot) pivot.Refreshed += Redraw;
                Invalidate();
            }
        }
        void Redraw(object sender, EventArgs e) { Invalidate(); }
        public ChartTitleCollection Titles { get; } = new ChartTitleCollection();
        public Legend Legend { get; } = new Legend();
        public Diagram Diagram { get; set; } = new XYDiagram();
        public BorderOptions BorderOptions { get; } = new BorderOptions();
        public ChartOptionsPrint OptionsPrint { get; } = new ChartOptionsPrint();
        public string PaletteName { get; set; }
        public bool RuntimeSelection { get; set; }
        public SeriesSelectionMode RuntimeSeriesSelectionMode { get; set; }
        public object SelectedObject { get; private set; }

        public event HotTrackEventHandler ObjectHotTracked;
        public event HotTrackEventHandler ObjectSelected;

        public void BeginInit() { }
        public void EndInit() { Invalidate(); }
        public void RefreshData() { Invalidate(); }
        public Series GetSeriesByName(string name) { return Series.FirstOrDefault(s => s.Name == name); }
        public void ClearSelection(bool clearHot) { SelectedObject = null; Invalidate(); }

        protected override void OnPaint(PaintEventArgs e) { Draw(e.Graphics, ClientRectangle); }

        internal void Draw(Graphics g, Rectangle r)
        {
            g.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias;
            g.Clear(BackColor);
            float top = r.Top + 4;
            foreach (var t in Titles.Where(t => t.Visible))
            {
                var size = g.MeasureString(t.Text ?? "", t.Font);
                t.Bounds = new RectangleF(r.Left + (r.Width - size.Width) / 2, top, size.Width, size.Height);
                using (var b = new SolidBrush(t.TextColor.IsEmpty ? Color.Black : t.TextColor)) g.DrawString(t.Text ?? "", t.Font, b, t.Bounds.Location);
                top += size.Height + 2;
            }
            var area = new RectangleF(r.Left + 10, top + 5, r.Width - 20, r.Bottom - top - 15);
            if (area.Width < 10 || area.Height < 10) return;
            var shown = Series.Where(s => s.Visible).Concat(FromTemplate()).ToList();
            // One diagram: series whose view does not fit the first one's (bars beside a pie) are not drawn.
            bool pies = shown.FirstOrDefault()?.View is PieSeriesView;
            shown = shown.Where(s => s.View is PieSeriesView == pies).ToList();
            slices.Clear();
            foreach (var s in shown)
            {
                var pts = s.Shown();
                if (s.View is PieSeriesView) DrawPie(g, area, s, pts);
                else if (s.View is LineSeriesView) DrawLine(g, area, s, pts);
                else DrawBars(g, area, pts);
            }
        }

        // A chart bound to a list makes one series per value of the series member, shaped like the template.
        IEnumerable<Series> FromTemplate()
        {
            var list = DataSource == null ? null : ListBindingHelper.GetList(DataSource) as IEnumerable;
            if (list == null) yield break;
            var rows = list.Cast<object>().ToList();
            foreach (var g in rows.GroupBy(r => string.IsNullOrEmpty(SeriesDataMember) ? null : TypeDescriptor.GetProperties(r).Find(SeriesDataMember, true)?.GetValue(r)))
            {
                var s = new Series { Name = Convert.ToString(g.Key), DataSource = g.ToList(), ArgumentDataMember = SeriesTemplate.ArgumentDataMember, View = SeriesTemplate.View, SummaryFunction = SeriesTemplate.SummaryFunction };
                s.ValueDataMembers.AddRange(SeriesTemplate.ValueDataMembers.ToArray());
                yield return s;
            }
        }

        void DrawPie(Graphics g, RectangleF area, Series s, List<SeriesPoint> pts)
        {
            float d = Math.Min(area.Width * 0.6f, area.Height);
            pie = new RectangleF(area.Left + 5, area.Top + (area.Height - d) / 2, d, d);
            double total = pts.Sum(p => Math.Abs(p.Value));
            float start = -90;
            for (int i = 0; i < pts.Count; i++)
            {
                float sweep = total == 0 ? 0 : (float)(360 * Math.Abs(pts[i].Value) / total);
                // A whole circle is drawn as one (libgdiplus draws a full sweep wrongly).
                using (var b = new SolidBrush(Palette[i % Palette.Length]))
                    if (sweep >= 360) g.FillEllipse(b, pie);
                    else if (sweep > 0) g.FillPie(b, pie.X, pie.Y, pie.Width, pie.Height, start, sweep);
                slices.Add(Tuple.Create(s, pts[i], start, sweep));
                if (Legend.Visible)
                {
                    float y = area.Top + i * 16;
                    using (var b = new SolidBrush(Palette[i % Palette.Length])) g.FillRectangle(b, pie.Right + 15, y + 2, 10, 10);
                    g.DrawString(string.Format("{0}: {1:N2}", pts[i].Argument, pts[i].Value), Font, Brushes.Black, pie.Right + 30, y);
                }
                start += sweep;
            }
        }

        void DrawLine(Graphics g, RectangleF area, Series s, List<SeriesPoint> pts)
        {
            if (pts.Count == 0) return;
            double min = Math.Min(0, pts.Min(p => p.Value)), max = Math.Max(0, pts.Max(p => p.Value));
            if (max - min < 1e-9) max = min + 1;
            Func<int, float> x = i => area.Left + 40 + (pts.Count == 1 ? 0 : i * (area.Width - 50) / (pts.Count - 1));
            Func<double, float> y = v => (float)(area.Bottom - 20 - (v - min) / (max - min) * (area.Height - 30));
            g.DrawLine(Pens.Gray, area.Left + 40, y(0), area.Right - 10, y(0));
            g.DrawString(max.ToString("N0"), Font, Brushes.Gray, area.Left, y(max) - 6);
            g.DrawString(min.ToString("N0"), Font, Brushes.Gray, area.Left, y(min) - 6);
            var line = new List<PointF>();
            for (int i = 0; i < pts.Count; i++)
            {
                if (s.View is StepLineSeriesView && i > 0) line.Add(new PointF(x(i), y(pts[i - 1].Value)));
                line.Add(new PointF(x(i), y(pts[i].Value)));
            }
            using (var p = new Pen(Palette[0], 2)) if (line.Count > 1) g.DrawLines(p, line.ToArray());
            g.DrawString(pts[0].Argument, Font, Brushes.Gray, x(0), area.Bottom - 16);
            g.DrawString(pts[pts.Count - 1].Argument, Font, Brushes.Gray, x(pts.Count - 1) - 60, area.Bottom - 16);
        }

        void DrawBars(Graphics g, RectangleF area, List<SeriesPoint> pts)
        {
            if (pts.Count == 0) return;
            double max = Math.Max(1e-9, pts.Max(p => Math.Abs(p.Value)));
            float w = area.Width / pts.Count;
            for (int i = 0; i < pts.Count; i++)
            {
                float h = (float)(Math.Abs(pts[i].Value) / max * (area.Height - 20));
                using (var b = new SolidBrush(Palette[i % Palette.Length])) g.FillRectangle(b, area.Left + i * w + w * 0.2f, area.Bottom - 20 - h, w * 0.6f, h);
                g.DrawString(pts[i].Argument, Font, Brushes.Black, area.Left + i * w, area.Bottom - 16);
            }
        }

        // A click on a title selects it; a click on a pie slice selects its series and point.
        protected override void OnMouseClick(MouseEventArgs e)
        {
            base.OnMouseClick(e);
            object obj = Titles.FirstOrDefault(t => t.Bounds.Contains(e.Location)), extra = null;
            if (obj == null && pie.Contains(e.Location))
            {
                var c = new PointF(pie.X + pie.Width / 2, pie.Y + pie.Height / 2);
                double a = Math.Atan2(e.Y - c.Y, e.X - c.X) * 180 / Math.PI;
                foreach (var s in slices)
                {
                    double rel = ((a - s.Item3) % 360 + 360) % 360;
                    if (rel <= s.Item4) { obj = s.Item1; extra = s.Item2; break; }
                }
            }
            var args = new HotTrackEventArgs(obj ?? this, extra);
            ObjectHotTracked?.Invoke(this, args);
            ObjectSelected?.Invoke(this, args);
            if (!args.Cancel) SelectedObject = obj;
            // The handlers may have shown other series or filtered them anew.
            Invalidate();
        }

        internal Bitmap Picture()
        {
            var bmp = new Bitmap(Math.Max(200, Width), Math.Max(150, Height));
            using (var g = Graphics.FromImage(bmp)) Draw(g, new Rectangle(0, 0, bmp.Width, bmp.Height));
            return bmp;
        }
        void IPrintSource.AddTo(PrintDoc doc) { doc.AddImage(Picture()); }
    }
}

namespace DevExpress.XtraCharts.Printing
{
    public enum PrintSizeMode { None, Stretch, Zoom }
}
