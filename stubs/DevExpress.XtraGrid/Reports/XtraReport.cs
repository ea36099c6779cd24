// Stands in for DevExpress.XtraReports.UI: a report of bands (page header and footer, group header, detail) holding
// labels, pictures, panels, lines and page info, laid out in hundredths of an inch. CreateDocument prints the
// detail band once per row of the data source (bindings filled, BeforePrint raised per control) into the pages of
// its printing system, which previews, prints and exports them; the rows' label texts make the data exports.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Printing;
using System.IO;
using System.Linq;
using System.Xml.Linq;
using DevExpress.XtraPrinting;

namespace DevExpress.XtraReports.UI
{
    public class StyleUsing
    {
        public bool UseFont { get; set; } = true;
        public bool UseBackColor { get; set; } = true;
        public bool UseBorders { get; set; } = true;
        public bool UseBorderWidth { get; set; } = true;
    }

    public class XRBinding
    {
        public XRBinding(string propertyName, object dataSource, string dataMember) : this(propertyName, dataSource, dataMember, "") { }
        public XRBinding(string propertyName, object dataSource, string dataMember, string formatString)
        { PropertyName = propertyName; DataSource = dataSource; DataMember = dataMember; FormatString = formatString; }
        public string PropertyName { get; private set; }
        public object DataSource { get; private set; }
        public string DataMember { get; private set; }
        public string FormatString { get; set; }
    }
    public class XRBindingCollection : List<XRBinding>
    {
        public new void Add(XRBinding binding) { base.Add(binding); }
        public new void AddRange(IEnumerable<XRBinding> bindings) { base.AddRange(bindings); }
    }

    public class XRControlCollection : List<XRControl>
    {
        readonly XRControl owner;
        internal XRControlCollection(XRControl owner) { this.owner = owner; }
        public new void Add(XRControl c) { c.Parent = owner; base.Add(c); }
        public new void AddRange(IEnumerable<XRControl> controls) { foreach (var c in controls) Add(c); }
    }

    public class XRControl : Component
    {
        public XRControl() { Controls = new XRControlCollection(this); }
        public string Name { get; set; }
        public virtual string Text { get; set; } = "";
        public Point Location { get; set; }
        public Size Size { get; set; } = new Size(100, 25);
        public int Width { get { return Size.Width; } set { Size = new Size(value, Size.Height); } }
        public virtual int Height { get { return Size.Height; } set { Size = new Size(Size.Width, value); } }
        public Font Font { get; set; }
        public Color ForeColor { get; set; } = Color.Black;
        public Color BackColor { get; set; } = Color.Transparent;
        public Color BorderColor { get; set; } = Color.Black;
        public BorderSide Borders { get; set; }
        public int BorderWidth { get; set; } = 1;
        public bool Visible { get; set; } = true;
        public object Tag { get; set; }
        public StyleUsing ParentStyleUsing { get; } = new StyleUsing();
        public XRBindingCollection DataBindings { get; } = new XRBindingCollection();
        public XRControlCollection Controls { get; private set; }
        public XRControl Parent { get; internal set; }

        public event PrintEventHandler BeforePrint;

        internal Font EffectiveFont { get { return Font ?? Parent?.EffectiveFont ?? new Font("Times New Roman", 9.75f); } }

        // Fills the bound properties from the current row and lets BeforePrint change the control.
        internal virtual void Prepare(XtraReport report)
        {
            foreach (var b in DataBindings)
            {
                var v = report.GetCurrentColumnValue(b.DataMember);
                if (b.PropertyName == "Text") Text = string.IsNullOrEmpty(b.FormatString) ? Convert.ToString(v) : string.Format(b.FormatString, v);
                else if (b.PropertyName == "Image" && this is XRPictureBox p) p.Image = v as Image;
                else if (b.PropertyName == "Tag") Tag = v;
            }
            var e = new PrintEventArgs();
            BeforePrint?.Invoke(this, e);
        }

        // Adds the control's page items at the given origin (hundredths of an inch from the page's top left).
        internal virtual void Emit(List<DocItem> items, PointF origin, int page, int pages)
        {
            var r = new RectangleF(origin.X + Location.X, origin.Y + Location.Y, Size.Width, Size.Height);
            if ((Borders & BorderSide.Top) != 0) items.Add(new DocItem { Line = true, Rect = new RectangleF(r.Left, r.Top, r.Width, 0), Color = BorderColor });
            if ((Borders & BorderSide.Bottom) != 0) items.Add(new DocItem { Line = true, Rect = new RectangleF(r.Left, r.Bottom, r.Width, 0), Color = BorderColor });
            if ((Borders & BorderSide.Left) != 0) items.Add(new DocItem { Line = true, Rect = new RectangleF(r.Left, r.Top, 0, r.Height), Color = BorderColor });
            if ((Borders & BorderSide.Right) != 0) items.Add(new DocItem { Line = true, Rect = new RectangleF(r.Right, r.Top, 0, r.Height), Color = BorderColor });
            foreach (var c in Controls.Where(c => c.Visible)) c.Emit(items, r.Location, page, pages);
        }
        internal IEnumerable<XRControl> All() { yield return this; foreach (var c in Controls) foreach (var d in c.All()) yield return d; }
    }

    public class XRLabel : XRControl
    {
        internal override void Emit(List<DocItem> items, PointF origin, int page, int pages)
        {
            base.Emit(items, origin, page, pages);
            items.Add(new DocItem { Rect = new RectangleF(origin.X + Location.X, origin.Y + Location.Y, Size.Width, Size.Height), Text = PrintedText(page, pages), Font = EffectiveFont, Color = ForeColor });
        }
        internal virtual string PrintedText(int page, int pages) { return Text; }
    }
    public class XRPageInfo : XRLabel
    {
        public PageInfo PageInfo { get; set; } = PageInfo.NumberOfTotal;
        public string Format { get; set; }
        internal override string PrintedText(int page, int pages) { return PrintingSystemBase.PageText(PageInfo, Format, page, pages); }
    }
    public class XRPictureBox : XRControl
    {
        public Image Image { get; set; }
        internal override void Emit(List<DocItem> items, PointF origin, int page, int pages)
        {
            base.Emit(items, origin, page, pages);
            if (Image != null) items.Add(new DocItem { Rect = new RectangleF(origin.X + Location.X, origin.Y + Location.Y, Size.Width, Size.Height), Image = (Image)Image.Clone() });
        }
    }
    public class XRPanel : XRControl { }
    public class XRLine : XRControl
    {
        public int LineWidth { get; set; } = 1;
        internal override void Emit(List<DocItem> items, PointF origin, int page, int pages)
        {
            float y = origin.Y + Location.Y + Size.Height / 2f;
            items.Add(new DocItem { Line = true, Rect = new RectangleF(origin.X + Location.X, y, Size.Width, 0), Color = ForeColor });
        }
    }

    public class Band : XRControl
    {
        public override int Height { get; set; } = 100;
    }
    public class DetailBand : Band { }
    public class PageHeaderBand : Band { }
    public class PageFooterBand : Band { }
    public class GroupHeaderBand : Band { }
    public class ReportHeaderBand : Band { }
    public class ReportFooterBand : Band { }

    public class BandCollection : List<Band>
    {
        readonly XtraReport owner;
        internal BandCollection(XtraReport owner) { this.owner = owner; }
        public new void Add(Band b) { b.Parent = owner; base.Add(b); }
        public new void AddRange(IEnumerable<Band> bands) { foreach (var b in bands) Add(b); }
    }

    public class XtraReport : Band, ISupportInitialize
    {
        object current;
        PrintingSystem ps;

        public XtraReport() { Bands = new BandCollection(this); }
        public BandCollection Bands { get; private set; }
        public object DataSource { get; set; }
        public bool Landscape { get; set; }
        public Margins Margins { get; set; } = new Margins(100, 100, 100, 100);
        public PrintingSystem PrintingSystem { get { return ps ?? (ps = new PrintingSystem()); } }

        public void BeginInit() { }
        public void EndInit() { }

        public object GetCurrentRow() { return current; }
        // A dotted path that the row lists whole ("IPTC.Caption") is read at once, else part by part ("ImageUsed.OID").
        public object GetCurrentColumnValue(string columnName)
        {
            object v = current;
            var whole = v == null ? null : TypeDescriptor.GetProperties(v).Find(columnName ?? "", true);
            if (whole != null) return whole.GetValue(v);
            foreach (var part in (columnName ?? "").Split('.'))
            {
                if (v == null) return null;
                var p = TypeDescriptor.GetProperties(v).Find(part, true);
                v = p?.GetValue(v);
            }
            return v;
        }

        IEnumerable<T> Of<T>() where T : Band { return Bands.OfType<T>().Where(b => b.Visible); }

        public void CreateDocument()
        {
            var system = PrintingSystem;
            system.PageSettings.Landscape = Landscape;
            system.PageSettings.PaperKind = PaperKind.Letter;
            system.PageSettings.Margins = new Margins(Margins.Left, Margins.Right, Margins.Top, Margins.Bottom);
            system.ClearContent();
            var doc = system.Doc;
            float usable = doc.Usable;
            float footer = Of<PageFooterBand>().Sum(b => b.Height);
            var rows = DataSource == null ? new List<object> { null } : ((System.Windows.Forms.ListBindingHelper.GetList(DataSource) as IEnumerable)?.Cast<object>().ToList() ?? new List<object>());
            var detailLabels = Of<DetailBand>().SelectMany(b => b.All()).OfType<XRLabel>().Where(l => !(l is XRPageInfo)).OrderBy(l => l.Location.X).ToList();
            // The detail labels' texts, as the printed report shows them; a label's name is no header.
            var table = new PrintTable { Headers = new string[0] };
            var bodies = new List<List<Tuple<Band, float>>>();
            var pageItems = new List<List<DocItem>>();
            int page = -1;
            float y = 0;
            Action newPage = () =>
            {
                page++;
                pageItems.Add(new List<DocItem>());
                y = 0;
                foreach (var b in Of<PageHeaderBand>()) Put(b, pageItems[page], doc, ref y);
            };
            current = rows.FirstOrDefault();
            newPage();
            foreach (var b in Of<ReportHeaderBand>()) Put(b, pageItems[page], doc, ref y);
            current = rows.FirstOrDefault();
            foreach (var b in Of<GroupHeaderBand>()) Put(b, pageItems[page], doc, ref y);
            foreach (var row in rows)
            {
                current = row;
                foreach (var b in Of<DetailBand>())
                {
                    if (y + b.Height > usable - footer) newPage();
                    Put(b, pageItems[page], doc, ref y);
                }
                if (detailLabels.Count > 0 && row != null) table.Rows.Add(detailLabels.Select(l => l.Text).ToArray());
            }
            foreach (var b in Of<ReportFooterBand>()) { if (y + b.Height > usable - footer) newPage(); Put(b, pageItems[page], doc, ref y); }
            for (int i = 0; i < pageItems.Count; i++)
            {
                var p = doc.Page(i);
                p.Items.AddRange(pageItems[i]);
                float fy = doc.Margins.Top + usable - footer;
                foreach (var b in Of<PageFooterBand>())
                {
                    foreach (var c in b.All().Skip(1)) c.Prepare(this);
                    b.Emit(p.Items, new PointF(doc.Margins.Left, fy), i + 1, pageItems.Count);
                    fy += b.Height;
                }
            }
            if (detailLabels.Count > 0) doc.Tables.Add(table);
            current = null;
        }

        void Put(Band b, List<DocItem> items, PrintDoc doc, ref float y)
        {
            foreach (var c in b.All().Skip(1)) c.Prepare(this);
            b.Emit(items, new PointF(doc.Margins.Left, doc.Margins.Top + y), 0, 0);
            y += b.Height;
        }

        void Ensure() { if (PrintingSystem.Doc.Pages.Count == 0) CreateDocument(); }
        public void ShowPreview() { Ensure(); PrintingSystem.ShowPreview(); }
        // No report designer here: the report is shown as its preview.
        public void ShowDesigner() { ShowPreview(); }
        public void ExportToPdf(string path) { Ensure(); PrintingSystem.ExportToPdf(path); }
        public void ExportToHtml(string path) { Ensure(); PrintingSystem.ExportToHtml(path); }
        public void ExportToXls(string path) { Ensure(); PrintingSystem.ExportToXls(path); }
        public void ExportToText(string path) { Ensure(); PrintingSystem.ExportToText(path); }

        public void LoadLayout(string path)
        {
            if (!File.Exists(path)) return;
            var all = Bands.SelectMany(b => b.All()).Where(c => !string.IsNullOrEmpty(c.Name)).ToDictionary(c => c.Name, c => c);
            foreach (var e in XElement.Load(path).Elements("Control"))
            {
                XRControl c;
                if (!all.TryGetValue((string)e.Attribute("Name"), out c)) continue;
                c.Text = (string)e.Attribute("Text");
                c.Location = new Point((int)e.Attribute("X"), (int)e.Attribute("Y"));
                c.Size = new Size((int)e.Attribute("Width"), (int)e.Attribute("Height"));
                c.Visible = (bool)e.Attribute("Visible");
            }
        }
    }
}
