// Stands in for DevExpress.XtraPrinting: PrintingSystem, its page settings, BrickGraphics and bricks, and the links
// that print a grid, tree, pivot grid, chart or report. A document is built into pages (Document.cs), shown in the
// Windows Forms print preview, printed through a PrintDocument and exported as PDF, HTML, RTF, text, XLS or image.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Imaging;
using System.Drawing.Printing;
using System.Windows.Forms;

namespace DevExpress.XtraPrinting
{
    [Flags]
    public enum BorderSide { None = 0, Left = 1, Top = 2, Right = 4, Bottom = 8, All = 15 }
    public enum BrickModifier { None, Detail, DetailHeader, DetailFooter, MarginalHeader, MarginalFooter, ReportHeader, ReportFooter, InnerPageHeader, InnerPageFooter }
    public enum BrickAlignment { None, Near, Center, Far }
    public enum PageInfo { None, Number, NumberOfTotal, RomLowNumber, RomHiNumber, DateTime, UserName, Total }

    public class PrintDocumentEventArgs : EventArgs
    {
        public PrintDocumentEventArgs(PrintDocument document) { PrintDocument = document; }
        public PrintDocument PrintDocument { get; private set; }
    }
    public delegate void PrintDocumentEventHandler(object sender, PrintDocumentEventArgs e);

    public class XtraPageSettings
    {
        readonly PrintingSystemBase ps;
        internal XtraPageSettings(PrintingSystemBase ps) { this.ps = ps; }
        public int LeftMargin { get { return ps.margins.Left; } set { ps.margins.Left = value; } }
        public int RightMargin { get { return ps.margins.Right; } set { ps.margins.Right = value; } }
        public int TopMargin { get { return ps.margins.Top; } set { ps.margins.Top = value; } }
        public int BottomMargin { get { return ps.margins.Bottom; } set { ps.margins.Bottom = value; } }
        public Margins Margins { get { return ps.margins; } set { ps.margins = value; } }
        public bool Landscape { get; set; }
        public PaperKind PaperKind { get; set; } = PaperKind.A4;
        internal SizeF PageSize { get { var s = PaperKind == PaperKind.Letter ? new SizeF(850, 1100) : new SizeF(827, 1169); return Landscape ? new SizeF(s.Height, s.Width) : s; } }
        public SizeF UsablePageSize { get { var s = PageSize; return new SizeF(s.Width - LeftMargin - RightMargin, s.Height - TopMargin - BottomMargin); } }
    }

    public class Brick
    {
        internal DocItem Item;
        internal BrickModifier Modifier;
    }
    public class TextBrick : Brick { }
    public class ImageBrick : Brick { }
    public class PageInfoBrick : Brick
    {
        internal PageInfo Info;
        public BrickAlignment Alignment { get; set; }
        public BrickAlignment LineAlignment { get; set; }
        public bool AutoWidth { get; set; }
    }
    public class PageImageBrick : PageInfoBrick { }

    public class Page
    {
        public MarginsF MarginsF { get; } = new MarginsF();
    }
    public class MarginsF
    {
        public Margins Margins { get; } = new Margins(0, 0, 0, 0);
    }

    public class BrickStringFormat
    {
        public BrickStringFormat(StringAlignment alignment, StringAlignment lineAlignment) { Alignment = alignment; LineAlignment = lineAlignment; }
        public StringAlignment Alignment { get; private set; }
        public StringAlignment LineAlignment { get; private set; }
        public BrickStringFormat ChangeLineAlignment(StringAlignment a) { return new BrickStringFormat(Alignment, a); }
    }

    public class BrickGraphics
    {
        readonly PrintingSystemBase ps;
        internal BrickGraphics(PrintingSystemBase ps) { this.ps = ps; }
        public BrickModifier Modifier { get; set; } = BrickModifier.Detail;
        public GraphicsUnit PageUnit { get; set; } = GraphicsUnit.Document;
        public BrickStringFormat StringFormat { get; set; } = new BrickStringFormat(StringAlignment.Near, StringAlignment.Near);
        public Color BorderColor { get; set; }
        public Color BackColor { get; set; }
        public Color ForeColor { get; set; } = Color.Black;
        public Font Font { get; set; } = new Font("Arial", 9f);

        internal static float PerUnit(GraphicsUnit u)
        {
            switch (u)
            {
                case GraphicsUnit.Document: return 100f / 300f;
                case GraphicsUnit.Pixel: case GraphicsUnit.World: return 100f / 96f;
                case GraphicsUnit.Point: return 100f / 72f;
                case GraphicsUnit.Inch: return 100f;
                case GraphicsUnit.Millimeter: return 100f / 25.4f;
                default: return 1f;
            }
        }
        float K { get { return PerUnit(PageUnit); } }
        RectangleF ToDoc(RectangleF r) { return new RectangleF(r.X * K, r.Y * K, r.Width * K, r.Height * K); }

        public SizeF ClientPageSize { get { var s = ps.PageSettings.UsablePageSize; return new SizeF(s.Width / K, s.Height / K); } }

        public static SizeF MeasureString(string text, Font font, float width, StringFormat format, GraphicsUnit unit)
        {
            using (var bmp = new Bitmap(1, 1))
            using (var g = Graphics.FromImage(bmp))
            {
                // Measured in the bitmap's pixels (libgdiplus measures in pixels whatever the page unit), then put in the unit asked.
                float k = PerUnit(GraphicsUnit.Pixel) / PerUnit(unit);
                var s = g.MeasureString(text ?? "", font, new SizeF(width / k, float.MaxValue), format);
                return new SizeF(s.Width * k, s.Height * k);
            }
        }
        public SizeF MeasureString(string text) { return MeasureString(text, Font, float.MaxValue, null, PageUnit); }
        public SizeF MeasureString(string text, int width) { return MeasureString(text, Font, width, null, PageUnit); }

        T Add<T>(T brick, DocItem item) where T : Brick
        {
            brick.Item = item;
            brick.Modifier = Modifier;
            if (Modifier == BrickModifier.MarginalHeader || Modifier == BrickModifier.MarginalFooter) ps.marginals.Add(brick);
            else ps.Doc.Place(item, item.Rect.Y);
            return brick;
        }

        public TextBrick DrawString(string text, RectangleF rect) { return DrawString(text, ForeColor, rect, BorderSide.None); }
        public TextBrick DrawString(string text, Color color, RectangleF rect, BorderSide sides)
        {
            return Add(new TextBrick(), new DocItem { Rect = ToDoc(rect), Text = text, Font = Font, Color = color, Align = StringFormat.Alignment });
        }
        public ImageBrick DrawImage(Image image, RectangleF rect) { return DrawImage(image, rect, BorderSide.None, Color.Transparent); }
        public ImageBrick DrawImage(Image image, RectangleF rect, BorderSide sides, Color back)
        {
            return Add(new ImageBrick(), new DocItem { Rect = ToDoc(rect), Image = image });
        }
        public PageInfoBrick DrawPageInfo(PageInfo info, string format, Color color, RectangleF rect, BorderSide sides)
        {
            return Add(new PageInfoBrick { Info = info }, new DocItem { Rect = ToDoc(rect), Text = format, Font = Font, Color = color });
        }
        public PageImageBrick DrawPageImage(Image image, RectangleF rect, BorderSide sides, Color back)
        {
            return Add(new PageImageBrick(), new DocItem { Rect = ToDoc(rect), Image = image });
        }
    }

    public class PrintingSystemBase : Component, ISupportInitialize
    {
        internal Margins margins = new Margins(100, 100, 100, 100);
        internal PrintDoc Doc;
        internal readonly List<Brick> marginals = new List<Brick>();

        public PrintingSystemBase()
        {
            PageSettings = new XtraPageSettings(this);
            Graph = new BrickGraphics(this);
            ClearContent();
        }
        public PrintingSystemBase(IContainer container) : this() { container?.Add(this); }

        public XtraPageSettings PageSettings { get; private set; }
        public BrickGraphics Graph { get; private set; }
        public event PrintDocumentEventHandler StartPrint;
        public event EventHandler AfterChange;

        public void BeginInit() { }
        public void EndInit() { }

        internal PrintDoc NewDoc()
        {
            return new PrintDoc { PageSize = PageSettings.PageSize, Margins = new Margins(margins.Left, margins.Right, margins.Top, margins.Bottom) };
        }

        public void ClearContent() { Doc = NewDoc(); marginals.Clear(); }
        public void Begin() { ClearContent(); }
        public void End() { AfterChange?.Invoke(this, EventArgs.Empty); }
        public Page CreatePage() { return new Page(); }
        public void InsertPageBreak(float position) { }

        // The document as shown: the body pages with the page header and footer bricks on each.
        internal PrintDoc Final()
        {
            if (marginals.Count == 0) return Doc;
            var d = new PrintDoc { PageSize = Doc.PageSize, Margins = Doc.Margins };
            d.Tables.AddRange(Doc.Tables);
            int total = Math.Max(1, Doc.Pages.Count);
            for (int i = 0; i < total; i++)
            {
                var p = d.Page(i);
                if (i < Doc.Pages.Count) p.Items.AddRange(Doc.Pages[i].Items);
                foreach (var b in marginals)
                {
                    var info = b as PageInfoBrick;
                    var it = new DocItem { Text = b.Item.Text, Font = b.Item.Font, Color = b.Item.Color, Image = b.Item.Image, Align = StringAlignment.Center };
                    if (info != null && it.Image == null) it.Text = PageText(info.Info, b.Item.Text, i + 1, total);
                    var size = b.Item.Rect.Size;
                    if (size.Width <= 0) size.Width = d.Width;
                    if (size.Height <= 0) size.Height = 20;
                    var align = info != null ? info.Alignment : BrickAlignment.Near;
                    float x = d.Margins.Left + (align == BrickAlignment.Center ? (d.Width - size.Width) / 2 : align == BrickAlignment.Far ? d.Width - size.Width : 0);
                    float y = b.Modifier == BrickModifier.MarginalHeader ? (d.Margins.Top - size.Height) / 2 : d.PageSize.Height - (d.Margins.Bottom + size.Height) / 2;
                    it.Rect = new RectangleF(x, y, size.Width, size.Height);
                    p.Items.Add(it);
                }
            }
            return d;
        }

        internal static string PageText(PageInfo info, string format, int page, int total)
        {
            switch (info)
            {
                case PageInfo.Number: return string.Format(string.IsNullOrEmpty(format) ? "{0}" : format, page);
                case PageInfo.NumberOfTotal: return string.Format(string.IsNullOrEmpty(format) ? "{0} / {1}" : format, page, total);
                case PageInfo.Total: return total.ToString();
                case PageInfo.DateTime: return string.IsNullOrEmpty(format) ? DateTime.Now.ToString() : string.Format(format, DateTime.Now);
                case PageInfo.UserName: return Environment.UserName;
                default: return format;
            }
        }

        public void ExportToPdf(string path) { Final().ExportPdf(path); }
        public void ExportToHtml(string path) { Final().ExportHtml(path); }
        public void ExportToRtf(string path) { Final().ExportRtf(path); }
        public void ExportToXls(string path) { Final().ExportText(path, "\t"); }
        public void ExportToText(string path) { Final().ExportText(path, "\t"); }
        public void ExportToImage(string path, ImageFormat format) { Final().ExportImage(path, format); }

        internal PrintDocument PrintDocument()
        {
            var pd = Final().ToPrintDocument();
            pd.DefaultPageSettings.Landscape = PageSettings.Landscape;
            StartPrint?.Invoke(this, new PrintDocumentEventArgs(pd));
            return pd;
        }

        public void PrintDlg()
        {
            var pd = PrintDocument();
            using (var dlg = new PrintDialog { Document = pd, UseEXDialog = true })
                if (dlg.ShowDialog() == DialogResult.OK) pd.Print();
        }
        // The page setup dialog over these page settings: paper, orientation and margins.
        public void PageSetup()
        {
            var page = new PageSettings { Landscape = PageSettings.Landscape, Margins = (Margins)margins.Clone() };
            using (var dlg = new PageSetupDialog { PageSettings = page })
            {
                if (dlg.ShowDialog() != DialogResult.OK) return;
                PageSettings.Landscape = page.Landscape;
                PageSettings.Margins = page.Margins;
                if (page.PaperSize.Kind != PaperKind.Custom) PageSettings.PaperKind = page.PaperSize.Kind;
            }
        }
        public Form PreviewFormEx { get { return new Preview.PrintPreviewFormExBase(this); } }
        public void ShowPreview() { PreviewFormEx.Show(); }
        public void ShowPreviewDialog() { PreviewFormEx.ShowDialog(); }
    }

    public class PrintingSystem : PrintingSystemBase
    {
        public PrintingSystem() { }
        public PrintingSystem(IContainer container) : base(container) { }
        public LinkCollection Links { get; } = new LinkCollection();
    }

    public class LinkCollection : List<LinkBase>
    {
        public new int Add(LinkBase link) { base.Add(link); return Count - 1; }
    }

    public class LinkBase : Component
    {
        PrintingSystemBase ps;
        public LinkBase() { }
        public LinkBase(PrintingSystem ps) { PrintingSystem = ps; }
        public PrintingSystemBase PrintingSystem { get { return ps ?? (ps = new PrintingSystem()); } set { ps = value; } }
        public bool Landscape { get; set; }
        public Margins Margins { get; set; }

        internal virtual void AddTo(PrintDoc doc) { }

        public void CreateDocument()
        {
            PrintingSystem.PageSettings.Landscape = Landscape;
            if (Margins != null) PrintingSystem.PageSettings.Margins = Margins;
            PrintingSystem.ClearContent();
            AddTo(PrintingSystem.Doc);
        }
        public void ShowPreview() { PrintingSystem.ShowPreview(); }
        public void ShowPreviewDialog() { PrintingSystem.ShowPreviewDialog(); }
    }

    public class Link : LinkBase
    {
        public Link() { }
        public Link(PrintingSystem ps) : base(ps) { }
    }

    public class PrintableComponentLink : Link
    {
        public PrintableComponentLink() { }
        public PrintableComponentLink(PrintingSystem ps) : base(ps) { }
        public IComponent Component { get; set; }
        internal override void AddTo(PrintDoc doc) { (Component as IPrintSource)?.AddTo(doc); }
    }

    // The print and export calls that the grid, tree list and pivot grid controls share.
    public abstract class PrintableControl : UserControl, IPrintSource
    {
        internal abstract void AddTo(PrintDoc doc);
        void IPrintSource.AddTo(PrintDoc doc) { AddTo(doc); }
        PrintingSystem Printing() { return PrintHelper.For(this); }
        public void ShowPrintPreview() { Printing().ShowPreviewDialog(); }
        public void ExportToPdf(string path) { Printing().ExportToPdf(path); }
        public void ExportToHtml(string path) { Printing().ExportToHtml(path); }
        public void ExportToXls(string path) { Printing().ExportToXls(path); }
        public void ExportToRtf(string path) { Printing().ExportToRtf(path); }
    }

    internal static class PrintHelper
    {
        // Builds a document from one source and hands it to a new printing system (the controls' own export calls).
        internal static PrintingSystem For(IPrintSource source)
        {
            var ps = new PrintingSystem();
            source.AddTo(ps.Doc);
            return ps;
        }
    }
}

namespace DevExpress.XtraPrinting.Preview
{
    public class PrintPreviewFormExBase : Form
    {
        internal PrintPreviewFormExBase(PrintingSystemBase ps)
        {
            Text = "Preview";
            Size = new Size(800, 900);
            // Mono's preview lays each page out at its paper's width and height whatever the orientation: a landscape
            // document is previewed on its paper turned.
            var pd = ps.PrintDocument();
            var page = pd.DefaultPageSettings;
            if (page.Landscape) page.PaperSize = new PaperSize(page.PaperSize.PaperName, page.PaperSize.Height, page.PaperSize.Width);
            Controls.Add(new PrintPreviewControl { Dock = DockStyle.Fill, Document = pd, Zoom = 0.75 });
            // The print command prints the pages shown through the printer dialog.
            var tools = new ToolStrip();
            tools.Items.Add("Print", null, (s, e) => ps.PrintDlg());
            Controls.Add(tools);
        }
    }
}

namespace DevExpress.XtraPrinting.Control
{
    public class PrintControl : UserControl
    {
        readonly PrintPreviewControl preview = new PrintPreviewControl { Dock = DockStyle.Fill };
        PrintingSystemBase ps;
        public PrintControl() { Controls.Add(preview); }
        public bool IsMetric { get; set; }
        public PrintingSystemBase PrintingSystem
        {
            get { return ps; }
            set
            {
                if (ps != null) ps.AfterChange -= Changed;
                ps = value;
                if (ps != null) ps.AfterChange += Changed;
            }
        }
        // The preview control draws a new document's pages only once told to.
        void Changed(object sender, EventArgs e) { preview.Document = ps.PrintDocument(); preview.InvalidatePreview(); }
    }
}

namespace DevExpress.XtraPrintingLinks
{
    using DevExpress.XtraPrinting;

    public class CompositeLink : LinkBase
    {
        public CompositeLink(PrintingSystem ps) : base(ps) { }
        public LinkCollection Links { get; } = new LinkCollection();
        internal override void AddTo(PrintDoc doc) { foreach (var l in Links) l.AddTo(doc); }
    }
}
