// Plain stand-in for a host program: Microsoft Word's automation objects (Word.Application).
// Word is not on this machine; the stand-in keeps the document the program builds (paragraphs of
// text with their bold, size and alignment) in memory, so dpOffice.vb runs, and shows nothing.
using System.Runtime.InteropServices;

namespace Word
{
    [ProgId("Word.Application")]
    public class Application
    {
        private readonly Documents documents = new Documents();

        public Documents Documents
        {
            get { return documents; }
        }

        /// <summary>Word closes; the stand-in has nothing open to close or save.</summary>
        public void Quit(object SaveChanges = null)
        {
        }
    }

    public class Documents
    {
        /// <summary>A new empty document (the template, if any, is not read).</summary>
        public Document Add(object Template = null, object NewTemplate = null, object DocumentType = null, object Visible = null)
        {
            return new Document();
        }
    }

    public class Bookmark
    {
    }

    public enum WdSaveOptions
    {
        wdDoNotSaveChanges = 0
    }

    public enum WdViewType
    {
        wdNormalView = 1
    }

    public enum WdParagraphAlignment
    {
        wdAlignParagraphLeft = 0,
        wdAlignParagraphCenter = 1
    }
}
