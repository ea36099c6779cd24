// Plain stand-in for Microsoft Word's automation (COM, not to be had here). A document keeps its paragraphs'
// text and writes it as plain text to its file on every change: a new document to a file in the temp
// folder (FullName). Formatting is taken and not rendered.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using System.Text;

namespace Microsoft.Office.Interop.Word
{
    public enum WdViewType { wdNormalView = 1 }
    public enum WdParagraphAlignment { wdAlignParagraphLeft = 0, wdAlignParagraphCenter = 1 }

    public interface _Application
    {
        void Quit(object SaveChanges = null);
    }

    [ProgId("Word.Application")]
    public class Application : _Application
    {
        public Documents Documents { get; } = new Documents();
        // No Word process runs here, so there is nothing to end.
        public void Quit(object SaveChanges = null) { }
    }

    public class Documents
    {
        int count;

        public Document Add(object Template = null, object NewTemplate = null, object DocumentType = null, object Visible = null)
        {
            count++;
            return new Document(Path.Combine(Path.GetTempPath(), "Document" + count + "-" + Guid.NewGuid().ToString("N") + ".txt"));
        }
    }

    public class Document
    {
        internal readonly List<Paragraph> List = new List<Paragraph>();

        internal Document(string fullName) { FullName = fullName; }

        public string FullName { get; private set; }
        public Window ActiveWindow { get; } = new Window();
        public Paragraphs Paragraphs => new Paragraphs(this);
        public void Activate() { }

        /// <summary>The whole document: text inserted after it goes at the end.</summary>
        public Range Range() => new Range(this, null);

        public string Text => string.Join(Environment.NewLine, List.Select(p => p.Text.ToString()));

        internal void Save() => File.WriteAllText(FullName, Text);
    }

    public class Window
    {
        public bool Visible { get; set; }
        public View View { get; } = new View();
    }

    public class View
    {
        public WdViewType Type { get; set; }
    }

    public class Paragraphs
    {
        readonly Document doc;
        internal Paragraphs(Document doc) { this.doc = doc; }

        public Paragraph Add()
        {
            var p = new Paragraph(doc);
            doc.List.Add(p);
            doc.Save();
            return p;
        }

        public Paragraph Last => doc.List.Count > 0 ? doc.List[doc.List.Count - 1] : Add();
    }

    public class Paragraph
    {
        internal readonly StringBuilder Text = new StringBuilder();
        internal Paragraph(Document doc) { Range = new Range(doc, this); }
        public Range Range { get; }
    }

    public class Range
    {
        readonly Document doc;
        readonly Paragraph paragraph;
        internal Range(Document doc, Paragraph paragraph) { this.doc = doc; this.paragraph = paragraph; }

        public int Bold { get; set; }
        public Font Font { get; } = new Font();
        public ParagraphFormat ParagraphFormat { get; } = new ParagraphFormat();

        public void InsertBefore(string Text)
        {
            Target().Insert(0, Text);
            doc.Save();
        }

        public void InsertAfter(string Text)
        {
            Target().Append(Text);
            doc.Save();
        }

        StringBuilder Target() => (paragraph ?? doc.Paragraphs.Last).Text;
    }

    public class Font
    {
        public float Size { get; set; }
    }

    public class ParagraphFormat
    {
        public WdParagraphAlignment Alignment { get; set; }
    }
}
