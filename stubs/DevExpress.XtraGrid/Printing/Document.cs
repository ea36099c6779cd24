// Stands in for the page engine behind DevExpress.XtraPrinting: a document of pages holding text, lines and images
// (in hundredths of an inch), drawn on a Graphics for preview and print, and written as a plain PDF; the tables that
// grids, trees and reports give are kept too for the text, HTML, RTF and spreadsheet exports.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.Drawing.Printing;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;

namespace DevExpress.XtraPrinting
{
    internal class DocItem
    {
        public RectangleF Rect;
        public string Text;
        public Font Font;
        public Color Color = Color.Black;
        public Image Image;
        public bool Line;
        public StringAlignment Align;
    }

    internal class DocPage
    {
        public readonly List<DocItem> Items = new List<DocItem>();
    }

    internal class PrintTable
    {
        public string[] Headers;
        public List<string[]> Rows = new List<string[]>();
    }

    internal interface IPrintSource
    {
        void AddTo(PrintDoc doc);
    }

    internal class PrintDoc
    {
        public readonly List<DocPage> Pages = new List<DocPage>();
        public readonly List<PrintTable> Tables = new List<PrintTable>();
        public SizeF PageSize = new SizeF(827, 1169);
        public Margins Margins = new Margins(50, 50, 50, 50);
        public float Y;
        static readonly Font BodyFont = new Font("Arial", 9f), HeadFont = new Font("Arial", 9f, FontStyle.Bold);

        public float Usable { get { return PageSize.Height - Margins.Top - Margins.Bottom; } }
        public float Width { get { return PageSize.Width - Margins.Left - Margins.Right; } }

        public DocPage Page(int index)
        {
            while (Pages.Count <= index) Pages.Add(new DocPage());
            return Pages[index];
        }

        // Places an item at a y offset in the flowing body; it moves to the next page if it would cross the bottom.
        public void Place(DocItem item, float y)
        {
            int page = (int)(y / Usable);
            float top = y - page * Usable;
            if (top + item.Rect.Height > Usable && item.Rect.Height < Usable) { page++; top = 0; }
            item.Rect.Location = new PointF(Margins.Left + item.Rect.X, Margins.Top + top);
            Page(page).Items.Add(item);
        }

        public void AddTable(PrintTable t)
        {
            Tables.Add(t);
            int n = Math.Max(1, t.Headers.Length);
            float w = Width / n, h = 18;
            if (Y > 0 && Y % Usable != 0) Y += h;
            AddRow(t.Headers, w, h, HeadFont);
            foreach (var r in t.Rows) AddRow(r, w, h, BodyFont);
        }

        void AddRow(string[] cells, float w, float h, Font font)
        {
            if ((int)(Y / Usable) != (int)((Y + h) / Usable)) Y = ((int)(Y / Usable) + 1) * Usable;
            for (int i = 0; i < cells.Length; i++)
                Place(new DocItem { Rect = new RectangleF(i * w, 0, w, h), Text = cells[i] ?? "", Font = font }, Y);
            Place(new DocItem { Rect = new RectangleF(0, h, Width, 0), Line = true, Color = Color.Gray }, Y);
            Y += h;
        }

        public void AddImage(Image image)
        {
            if (image == null) return;
            float scale = Math.Min(1f, Math.Min(Width / image.Width, Usable / image.Height));
            Place(new DocItem { Rect = new RectangleF(0, 0, image.Width * scale, image.Height * scale), Image = image }, Y);
            Y = (Pages.Count - 1) * Usable + Pages[Pages.Count - 1].Items.Last().Rect.Bottom - Margins.Top + 10;
        }

        // A printer page is drawn in points: Mono's printer graphics place text in points where the display unit
        // is a hundredth of an inch, and clip text away (whole lines are laid out in the item, unclipped).
        public void Draw(Graphics g, int index, bool printer = false)
        {
            if (index >= Pages.Count) return;
            g.PageUnit = printer ? GraphicsUnit.Point : GraphicsUnit.Display;
            float k = printer ? 0.72f : 1f;
            foreach (var it in Pages[index].Items)
            {
                var r = new RectangleF(it.Rect.X * k, it.Rect.Y * k, it.Rect.Width * k, it.Rect.Height * k);
                if (it.Image != null) g.DrawImage(it.Image, r);
                else if (it.Line) using (var p = new Pen(it.Color)) g.DrawLine(p, r.Left, r.Top, r.Right, r.Bottom);
                else if (it.Text != null)
                    using (var b = new SolidBrush(it.Color))
                    using (var f = new StringFormat(StringFormatFlags.NoClip | StringFormatFlags.LineLimit) { Alignment = it.Align, Trimming = StringTrimming.EllipsisCharacter })
                    {
                        // A box shows at least one whole line of its font, as high as this graphics lays a line out.
                        var font = it.Font ?? BodyFont;
                        r.Height = Math.Max(r.Height, g.MeasureString("X", font).Height);
                        g.DrawString(it.Text, font, b, r, f);
                    }
            }
        }

        public PrintDocument ToPrintDocument()
        {
            var pd = new PrintDocument();
            int page = 0;
            pd.BeginPrint += (s, e) => page = 0;
            pd.PrintPage += (s, e) => { Draw(e.Graphics, page++, pd.PrintController?.IsPreview != true); e.HasMorePages = page < Pages.Count; };
            return pd;
        }

        IEnumerable<string[]> AllRows()
        {
            foreach (var t in Tables)
            {
                if (t.Headers.Length > 0) yield return t.Headers;
                foreach (var r in t.Rows) yield return r;
            }
            if (Tables.Count == 0)
                foreach (var p in Pages)
                    foreach (var it in p.Items.Where(i => i.Text != null)) yield return new[] { it.Text };
        }

        public void ExportText(string path, string separator)
        {
            File.WriteAllLines(path, AllRows().Select(r => string.Join(separator, r)), Encoding.UTF8);
        }

        public void ExportHtml(string path)
        {
            var sb = new StringBuilder("<html><head><meta charset=\"utf-8\"></head><body>\n");
            foreach (var t in Tables)
            {
                sb.Append("<table border=\"1\" cellspacing=\"0\">\n");
                if (t.Headers.Length > 0) sb.Append("<tr>").Append(string.Concat(t.Headers.Select(h => "<th>" + WebUtility.HtmlEncode(h) + "</th>"))).Append("</tr>\n");
                foreach (var r in t.Rows) sb.Append("<tr>").Append(string.Concat(r.Select(c => "<td>" + WebUtility.HtmlEncode(c) + "</td>"))).Append("</tr>\n");
                sb.Append("</table>\n");
            }
            foreach (var p in Pages)
                foreach (var it in p.Items.Where(i => i.Image != null))
                    using (var ms = new MemoryStream())
                    {
                        it.Image.Save(ms, ImageFormat.Png);
                        sb.Append("<img src=\"data:image/png;base64,").Append(Convert.ToBase64String(ms.ToArray())).Append("\">\n");
                    }
            if (Tables.Count == 0)
                foreach (var r in AllRows()) sb.Append("<p>").Append(WebUtility.HtmlEncode(r[0])).Append("</p>\n");
            File.WriteAllText(path, sb.Append("</body></html>\n").ToString());
        }

        public void ExportRtf(string path)
        {
            var sb = new StringBuilder("{\\rtf1\\ansi{\\fonttbl\\f0 Arial;}\\f0\\fs18\n");
            foreach (var r in AllRows())
                sb.Append(string.Join("\\tab ", r.Select(RtfText))).Append("\\par\n");
            File.WriteAllText(path, sb.Append("}").ToString(), Encoding.ASCII);
        }

        static string RtfText(string s)
        {
            var sb = new StringBuilder();
            foreach (char c in s ?? "")
                if (c == '\\' || c == '{' || c == '}') sb.Append('\\').Append(c);
                else if (c > 127) sb.Append("\\u").Append((short)c).Append('?');
                else sb.Append(c);
            return sb.ToString();
        }

        public void ExportImage(string path, ImageFormat format)
        {
            using (var bmp = new Bitmap((int)PageSize.Width, (int)PageSize.Height * Math.Max(1, Pages.Count)))
            using (var g = Graphics.FromImage(bmp))
            {
                g.Clear(Color.White);
                for (int i = 0; i < Pages.Count; i++)
                {
                    g.ResetTransform();
                    g.TranslateTransform(0, i * PageSize.Height);
                    Draw(g, i);
                }
                bmp.Save(path, format);
            }
        }

        // A plain PDF: Helvetica text, lines and JPEG images, one PDF page per page.
        public void ExportPdf(string path)
        {
            var objs = new List<byte[]>();
            var latin = Encoding.GetEncoding(1252); // the WinAnsi encoding of the font, with €
            Func<string, int> add = s => { objs.Add(latin.GetBytes(s)); return objs.Count; };
            add("<</Type/Catalog/Pages 2 0 R>>");
            add("");
            add("<</Type/Font/Subtype/Type1/BaseFont/Helvetica/Encoding/WinAnsiEncoding>>");
            var kids = new List<int>();
            float W = PageSize.Width * 0.72f, H = PageSize.Height * 0.72f;
            foreach (var page in Pages.Count > 0 ? Pages : new List<DocPage> { new DocPage() })
            {
                var c = new StringBuilder();
                var images = new StringBuilder();
                foreach (var it in page.Items)
                {
                    float x = it.Rect.X * 0.72f, y = H - it.Rect.Bottom * 0.72f, w = it.Rect.Width * 0.72f, h = it.Rect.Height * 0.72f;
                    if (it.Image != null)
                    {
                        byte[] jpg;
                        using (var ms = new MemoryStream()) { using (var b = new Bitmap(it.Image)) b.Save(ms, ImageFormat.Jpeg); jpg = ms.ToArray(); }
                        var head = latin.GetBytes(string.Format("<</Type/XObject/Subtype/Image/Width {0}/Height {1}/ColorSpace/DeviceRGB/BitsPerComponent 8/Filter/DCTDecode/Length {2}>>stream\n", it.Image.Width, it.Image.Height, jpg.Length));
                        objs.Add(head.Concat(jpg).Concat(latin.GetBytes("\nendstream")).ToArray());
                        images.AppendFormat("/I{0} {0} 0 R", objs.Count);
                        c.AppendFormat(CultureInfo.InvariantCulture, "q {0:0.##} 0 0 {1:0.##} {2:0.##} {3:0.##} cm /I{4} Do Q\n", w, h, x, y, objs.Count);
                    }
                    else if (it.Line)
                        c.AppendFormat(CultureInfo.InvariantCulture, "0.5 w {0:0.##} {1:0.##} m {2:0.##} {3:0.##} l S\n", x, H - it.Rect.Top * 0.72f, it.Rect.Right * 0.72f, y);
                    else if (!string.IsNullOrEmpty(it.Text))
                    {
                        float size = (it.Font ?? BodyFont).SizeInPoints;
                        int fit = Math.Max(1, (int)(w / (size * 0.5f)));
                        string s = it.Text.Replace("\r", "").Replace("\n", " ");
                        if (s.Length > fit) s = s.Substring(0, fit);
                        s = s.Replace("\\", "\\\\").Replace("(", "\\(").Replace(")", "\\)");
                        c.AppendFormat(CultureInfo.InvariantCulture, "BT /F1 {0:0.#} Tf {1:0.##} {2:0.##} Td ({3}) Tj ET\n", size, x, H - it.Rect.Top * 0.72f - size, s);
                    }
                }
                var content = latin.GetBytes(c.ToString());
                objs.Add(latin.GetBytes("<</Length " + content.Length + ">>stream\n").Concat(content).Concat(latin.GetBytes("\nendstream")).ToArray());
                int contentId = objs.Count;
                kids.Add(add(string.Format(CultureInfo.InvariantCulture, "<</Type/Page/Parent 2 0 R/MediaBox[0 0 {0:0.##} {1:0.##}]/Resources<</Font<</F1 3 0 R>>/XObject<<{2}>>>>/Contents {3} 0 R>>", W, H, images, contentId)));
            }
            objs[1] = latin.GetBytes("<</Type/Pages/Kids[" + string.Join(" ", kids.Select(k => k + " 0 R")) + "]/Count " + kids.Count + ">>");
            using (var fs = File.Create(path))
            {
                var offsets = new List<long>();
                Action<string> write = s => { var b = latin.GetBytes(s); fs.Write(b, 0, b.Length); };
                write("%PDF-1.4\n");
                for (int i = 0; i < objs.Count; i++)
                {
                    offsets.Add(fs.Position);
                    write((i + 1) + " 0 obj\n");
                    fs.Write(objs[i], 0, objs[i].Length);
                    write("\nendobj\n");
                }
                long xref = fs.Position;
                write("xref\n0 " + (objs.Count + 1) + "\n0000000000 65535 f \n");
                foreach (var o in offsets) write(o.ToString("D10") + " 00000 n \n");
                write("trailer\n<</Size " + (objs.Count + 1) + "/Root 1 0 R>>\nstartxref\n" + xref + "\n%%EOF\n");
            }
        }
    }
}
