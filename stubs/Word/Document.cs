// Plain stand-in for a host program: a Word document kept in memory as a list of paragraphs.
using System.Collections.Generic;

namespace Word
{
    public class Document
    {
        private readonly Window window = new Window();
        internal readonly List<Paragraph> paragraphs = new List<Paragraph>();

        public Document()
        {
            paragraphs.Add(new Paragraph());
        }

        /// <summary>
        /// Activate does nothing here, while Word's Document.Activate brings the document's window
        /// forward.
        /// </summary>
        public void Activate()
        {
        }

        public Window ActiveWindow
        {
            get { return window; }
        }

        public Paragraphs Paragraphs
        {
            get { return new Paragraphs(this); }
        }

        /// <summary>The whole document: text inserted after it goes to the end of the last paragraph.</summary>
        public Range Range(object Start = null, object End = null)
        {
            // Start and End are ignored: this stub always gives the last paragraph's range, where
            // Word gives the span between the given character positions.
            return paragraphs[paragraphs.Count - 1].Range;
        }
    }

    public class Window
    {
        private readonly View view = new View();

        public bool Visible { get; set; }

        public View View
        {
            get { return view; }
        }
    }

    public class View
    {
        public WdViewType Type { get; set; }
    }

    public class Paragraphs
    {
        private readonly Document document;

        internal Paragraphs(Document document)
        {
            this.document = document;
        }

        /// <summary>Adds an empty paragraph at the end of the document.</summary>
        public Paragraph Add(object Range = null)
        {
            var p = new Paragraph();
            document.paragraphs.Add(p);
            return p;
        }

        public Paragraph Last
        {
            get { return document.paragraphs[document.paragraphs.Count - 1]; }
        }
    }

    public class Paragraph
    {
        private readonly Range range;

        internal Paragraph()
        {
            range = new Range();
        }

        public Range Range
        {
            get { return range; }
        }
    }

    /// <summary>A paragraph's text and formatting.</summary>
    public class Range
    {
        private readonly Font font = new Font();
        private readonly ParagraphFormat format = new ParagraphFormat();

        public string Text { get; private set; } = "";

        public int Bold { get; set; }

        public Font Font
        {
            get { return font; }
        }

        public ParagraphFormat ParagraphFormat
        {
            get { return format; }
        }

        public void InsertBefore(string Text)
        {
            this.Text = Text + this.Text;
        }

        public void InsertAfter(string Text)
        {
            this.Text = this.Text + Text;
        }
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
