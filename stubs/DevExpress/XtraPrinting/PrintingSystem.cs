// Stand-in for DevExpress XtraPrinting: PrintingSystem collects bricks between Begin and End, splits them into
// pages (body bricks by their Y position, page header/footer bricks repeated on every page) and shows, prints
// or exports the pages through System.Drawing.Printing.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Printing;
using System.Windows.Forms;

namespace DevExpress.XtraPrinting
{
    public class XtraPageSettings
    {
        public bool Landscape { get; set; }
        public int LeftMargin { get; set; } = 100;
        public int RightMargin { get; set; } = 100;
        public int TopMargin { get; set; } = 100;
        public int BottomMargin { get; set; } = 100;
        internal PaperKind PaperKind { get; set; } = PaperKind.Letter;

        internal Margins Margins
        {
            get => new Margins(LeftMargin, RightMargin, TopMargin, BottomMargin);
            set { if (value != null) { LeftMargin = value.Left; RightMargin = value.Right; TopMargin = value.Top; BottomMargin = value.Bottom; } }
        }

        /// <summary>Paper size in 1/100 inch, turned for landscape.</summary>
        internal Size PageSize
        {
            get
            {
                Size s = PaperSizeOf(PaperKind);
                return Landscape ? new Size(s.Height, s.Width) : s;
            }
        }

        /// <summary>The page less its margins, in 1/100 inch.</summary>
        public SizeF UsablePageSize
        {
            get
            {
                Size s = PageSize;
                return new SizeF(Math.Max(1, s.Width - LeftMargin - RightMargin), Math.Max(1, s.Height - TopMargin - BottomMargin));
            }
        }

        internal static Size PaperSizeOf(PaperKind kind)
        {
            switch (kind)
            {
                case PaperKind.A4: return new Size(827, 1169);
                case PaperKind.A3: return new Size(1169, 1654);
                case PaperKind.Legal: return new Size(850, 1400);
                case PaperKind.Tabloid: return new Size(1100, 1700);
                default: return new Size(850, 1100);
            }
        }
    }

    /// <summary>One page: bricks with their place on the page in document units.</summary>
    public class Page
    {
        internal readonly List<KeyValuePair<Brick, RectangleF>> Placed = new List<KeyValuePair<Brick, RectangleF>>();
        internal Page(int index) { Index = index; }
        public int Index { get; internal set; }
    }

    internal class PageList
    {
        internal readonly List<Page> Items = new List<Page>();
        public int Count => Items.Count;
        public Page this[int index] => Items[index];
    }

    public class PageEventArgs : EventArgs
    {
        public PageEventArgs(Page page) { Page = page; }
        public Page Page { get; }
    }

    public delegate void PageEventHandler(object sender, PageEventArgs e);

    public class PrintDocumentEventArgs : EventArgs
    {
        public PrintDocumentEventArgs(PrintDocument printDocument) { PrintDocument = printDocument; }
        public PrintDocument PrintDocument { get; }
    }

    public delegate void PrintDocumentEventHandler(object sender, PrintDocumentEventArgs e);

    public class LinkCollection : CollectionBase
    {
        public int Add(PrintableComponentLink link) => List.Add(link);
    }

    public class PrintingSystem : Component
    {
        readonly List<Brick> bricks = new List<Brick>();
        PrintPreviewFormEx previewForm;
        DateTime created = DateTime.Now;

        public PrintingSystem() { Graph = new BrickGraphics(this); }

        public BrickGraphics Graph { get; }
        public XtraPageSettings PageSettings { get; } = new XtraPageSettings();
        internal PageList Pages { get; } = new PageList();
        public LinkCollection Links { get; } = new LinkCollection();
        internal string DocumentName { get; set; } = "Document";

        public event PageEventHandler BeforePagePaint;
        public event PrintDocumentEventHandler StartPrint;

        public PrintPreviewFormEx PreviewFormEx
        {
            get
            {
                if (previewForm == null || previewForm.IsDisposed) previewForm = new PrintPreviewFormEx(this);
                return previewForm;
            }
        }

        /// <summary>Starts a new document: following Graph calls record its bricks.</summary>
        public void Begin()
        {
            bricks.Clear();
            Pages.Items.Clear();
            created = DateTime.Now;
        }

        /// <summary>Ends the document and lays its bricks out on pages.</summary>
        public void End() => Paginate();

        internal void AddBrick(Brick b) => bricks.Add(b);

        internal void SetPages(List<Page> pages)
        {
            bricks.Clear();
            Pages.Items.Clear();
            Pages.Items.AddRange(pages);
            created = DateTime.Now;
        }

        static bool IsHeader(BrickModifier m) => m == BrickModifier.InnerPageHeader || m == BrickModifier.MarginalHeader;
        static bool IsFooter(BrickModifier m) => m == BrickModifier.InnerPageFooter || m == BrickModifier.MarginalFooter;

        void Paginate()
        {
            Pages.Items.Clear();
            float ux = PageSettings.LeftMargin * 3f, uy = PageSettings.TopMargin * 3f;
            SizeF us = PageSettings.UsablePageSize;
            float uw = us.Width * 3f, uh = us.Height * 3f;
            var headers = new List<Brick>();
            var footers = new List<Brick>();
            var body = new List<Brick>();
            float headerH = 0, footerH = 0;
            foreach (Brick b in bricks)
            {
                if (IsHeader(b.Modifier)) { headers.Add(b); headerH = Math.Max(headerH, b.Rect.Y + EffectiveSize(b).Height); }
                else if (IsFooter(b.Modifier)) { footers.Add(b); footerH = Math.Max(footerH, b.Rect.Y + EffectiveSize(b).Height); }
                else body.Add(b);
            }
            float bodyH = Math.Max(30f, uh - headerH - footerH);
            body.Sort((a, b) => a.Rect.Top.CompareTo(b.Rect.Top));

            // page starts: a brick crossing the bottom of a page moves, with everything below it, to the next page
            var starts = new List<float> { 0f };
            float maxBottom = 0;
            foreach (Brick b in body) maxBottom = Math.Max(maxBottom, b.Rect.Bottom);
            float start = body.Count > 0 ? Math.Min(0f, body[0].Rect.Top) : 0f;
            starts[0] = start;
            while (maxBottom > start + bodyH + 0.5f)
            {
                float end = start + bodyH, next = end;
                foreach (Brick b in body)
                    if (b.Rect.Top < end && b.Rect.Bottom > end + 0.5f && b.Rect.Top > start + 0.5f) next = Math.Min(next, b.Rect.Top);
                start = next;
                starts.Add(start);
                if (starts.Count > 10000) break;
            }

            for (int p = 0; p < starts.Count; p++)
            {
                var page = new Page(p);
                float s = starts[p], e = p + 1 < starts.Count ? starts[p + 1] : float.MaxValue;
                foreach (Brick b in headers) page.Placed.Add(Place(b, ux, uy, uw, headerH));
                foreach (Brick b in body)
                    if (b.Rect.Top >= s - 0.5f && b.Rect.Top < e - 0.5f)
                        page.Placed.Add(new KeyValuePair<Brick, RectangleF>(b, new RectangleF(ux + b.Rect.X, uy + headerH + b.Rect.Y - s, b.Rect.Width, b.Rect.Height)));
                foreach (Brick b in footers) page.Placed.Add(Place(b, ux, uy + uh - footerH, uw, footerH));
                Pages.Items.Add(page);
            }
        }

        /// <summary>Places a page header or footer brick inside its band, honouring its alignment.</summary>
        static KeyValuePair<Brick, RectangleF> Place(Brick b, float left, float top, float width, float bandHeight)
        {
            RectangleF r = b.Rect;
            BrickAlignment align = BrickAlignment.None, lineAlign = BrickAlignment.None;
            SizeF size = EffectiveSize(b);
            float w = size.Width, h = size.Height;
            if (b is PageInfoBrick pi) { align = pi.Alignment; lineAlign = pi.LineAlignment; }
            else if (b is PageImageBrick pim) { align = pim.Alignment; lineAlign = pim.LineAlignment; }
            float x = left + r.X, y = top + r.Y;
            if (align == BrickAlignment.Center) x = left + (width - w) / 2f;
            else if (align == BrickAlignment.Far) x = left + width - w;
            if (lineAlign == BrickAlignment.Center) y = top + (bandHeight - h) / 2f;
            else if (lineAlign == BrickAlignment.Far) y = top + bandHeight - h;
            return new KeyValuePair<Brick, RectangleF>(b, new RectangleF(x, y, w, h));
        }

        /// <summary>Size of a brick; an auto-width page-info brick grows to its text.</summary>
        static SizeF EffectiveSize(Brick b)
        {
            SizeF size = b.Rect.Size;
            if (b is PageInfoBrick pi && (pi.AutoWidth || size.Width <= 0))
            {
                SizeF t = BrickGraphics.MeasureString(pi.GetText(null), pi.Font, 0, pi.StringFormat.Value, GraphicsUnit.Document);
                size = new SizeF(t.Width + 6f, Math.Max(size.Height, t.Height));
            }
            return size;
        }

        #region output

        /// <summary>Draws a page; offsets (1/100 inch) shift it, e.g. by a printer's hard margins. Mono's printer
        /// Graphics (cairo PostScript) places text in points whatever the page unit, and sizes fonts at 96 dpi:
        /// there the page is drawn in points scaled to 1/96 inch.</summary>
        internal void DrawPage(Graphics g, int index, float offsetX, float offsetY, bool printer = false)
        {
            Page page = Pages[index];
            BeforePagePaint?.Invoke(this, new PageEventArgs(page));
            GraphicsUnit old = g.PageUnit;
            System.Drawing.Drawing2D.Matrix oldTransform = g.Transform;
            g.PageUnit = printer ? GraphicsUnit.Point : GraphicsUnit.Pixel;
            if (printer) g.ScaleTransform(72f / 96f, 72f / 96f);
            float sx = printer ? 96f / 300f : g.DpiX / 300f, sy = printer ? sx : g.DpiY / 300f;
            var ctx = new PageRenderContext { PageIndex = index, PageCount = Pages.Count, Created = created, Scale = sx };
            foreach (var kv in page.Placed)
            {
                RectangleF r = kv.Value;
                var pr = new RectangleF((r.X + offsetX * 3f) * sx, (r.Y + offsetY * 3f) * sy, r.Width * sx, r.Height * sy);
                try { kv.Key.Draw(g, pr, ctx); }
                catch (ArgumentException) { }   // a disposed or invalid image is left out
            }
            g.Transform = oldTransform;
            g.PageUnit = old;
        }

        /// <summary>A PrintDocument that prints the pages of this document.</summary>
        internal PrintDocument CreatePrintDocument()
        {
            var doc = new PrintDocument { DocumentName = DocumentName };
            doc.DefaultPageSettings.Landscape = PageSettings.Landscape;
            doc.DefaultPageSettings.Margins = PageSettings.Margins;
            Size ps = XtraPageSettings.PaperSizeOf(PageSettings.PaperKind);
            try { doc.DefaultPageSettings.PaperSize = new PaperSize(PageSettings.PaperKind.ToString(), ps.Width, ps.Height); }
            catch (Exception) { }
            int next = 0;
            doc.BeginPrint += (s, e) =>
            {
                next = 0;
                StartPrint?.Invoke(this, new PrintDocumentEventArgs(doc));
                if (Pages.Count == 0) e.Cancel = true;
            };
            doc.QueryPageSettings += (s, e) => e.PageSettings.Landscape = PageSettings.Landscape;
            doc.PrintPage += (s, e) =>
            {
                if (next < Pages.Count)
                {
                    bool preview = doc.PrintController != null && doc.PrintController.IsPreview;
                    if (preview) DrawPage(e.Graphics, next, 0, 0);
                    else DrawPage(e.Graphics, next, -e.PageSettings.HardMarginX, -e.PageSettings.HardMarginY, true);
                    next++;
                }
                e.HasMorePages = next < Pages.Count;
            };
            return doc;
        }

        /// <summary>Asks for a printer and prints; returns the dialog's answer.</summary>
        public DialogResult PrintDlg()
        {
            using (PrintDocument doc = CreatePrintDocument())
            using (var dlg = new PrintDialog { Document = doc, UseEXDialog = true, AllowSomePages = true })
            {
                dlg.PrinterSettings.MinimumPage = 1;
                dlg.PrinterSettings.MaximumPage = Math.Max(1, Pages.Count);
                DialogResult r = dlg.ShowDialog();
                if (r == DialogResult.OK) doc.Print();
                return r;
            }
        }

        internal void ShowPreview() => PreviewFormEx.Show();

        internal void ExportToPdf(string filePath) => PdfExport.Write(this, filePath, created);
        internal void ExportToHtml(string filePath) => HtmlExport.Write(this, filePath, created);

        #endregion

        protected override void Dispose(bool disposing)
        {
            if (disposing && previewForm != null && !previewForm.IsDisposed) previewForm.Dispose();
            base.Dispose(disposing);
        }
    }

    /// <summary>The print preview window of a PrintingSystem: pages drawn at a chosen zoom, page buttons,
    /// print and PDF export. It draws the pages itself, so it works where no printer is installed.</summary>
    public class PrintPreviewFormEx : Form
    {
        readonly Panel scroller;
        readonly PagePanel pagePanel;
        readonly ToolStripLabel pageLabel;
        readonly ToolStripComboBox zoomBox;
        readonly ToolStrip bar;
        int pageIndex;
        float zoom = 1f;
        bool fit = true;

        class PagePanel : Control
        {
            public Bitmap Page;
            public PagePanel() { SetStyle(ControlStyles.UserPaint | ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer, true); }
            protected override void OnPaint(PaintEventArgs e)
            {
                e.Graphics.Clear(Color.White);
                if (Page != null) e.Graphics.DrawImageUnscaled(Page, 0, 0);
                e.Graphics.DrawRectangle(Pens.Gray, 0, 0, Width - 1, Height - 1);
            }
        }

        internal PrintPreviewFormEx(PrintingSystem ps)
        {
            PrintingSystem = ps;
            Text = "Preview";
            Width = 900;
            Height = 760;
            StartPosition = FormStartPosition.CenterParent;
            ShowInTaskbar = false;
            bar = new ToolStrip { GripStyle = ToolStripGripStyle.Hidden };
            bar.Items.Add(new ToolStripButton("Print...", null, (s, e) => PrintingSystem.PrintDlg()));
            bar.Items.Add(new ToolStripButton("Export PDF...", null, (s, e) => ExportPdf()));
            bar.Items.Add(new ToolStripSeparator());
            bar.Items.Add(new ToolStripButton("<", null, (s, e) => ShowPage(pageIndex - 1)) { ToolTipText = "Previous page" });
            pageLabel = new ToolStripLabel("");
            bar.Items.Add(pageLabel);
            bar.Items.Add(new ToolStripButton(">", null, (s, e) => ShowPage(pageIndex + 1)) { ToolTipText = "Next page" });
            bar.Items.Add(new ToolStripSeparator());
            zoomBox = new ToolStripComboBox { DropDownStyle = ComboBoxStyle.DropDownList, AutoSize = false, Width = 110 };
            zoomBox.Items.AddRange(new object[] { "Whole page", "50%", "75%", "100%", "150%", "200%" });
            zoomBox.SelectedIndex = 0;
            zoomBox.SelectedIndexChanged += (s, e) =>
            {
                string z = (string)zoomBox.SelectedItem;
                fit = zoomBox.SelectedIndex == 0;
                if (!fit) zoom = float.Parse(z.TrimEnd('%'), System.Globalization.CultureInfo.InvariantCulture) / 100f;
                Render();
            };
            bar.Items.Add(zoomBox);
            bar.Items.Add(new ToolStripSeparator());
            bar.Items.Add(new ToolStripButton("Close", null, (s, e) => Close()));
            scroller = new Panel { Dock = DockStyle.Fill, AutoScroll = true, BackColor = SystemColors.AppWorkspace };
            pagePanel = new PagePanel { Location = new Point(10, 10) };
            scroller.Controls.Add(pagePanel);
            scroller.Resize += (s, e) => { if (fit) Render(); };
            Controls.Add(scroller);
            Controls.Add(bar);
            KeyPreview = true;
            KeyDown += (s, e) =>
            {
                if (e.KeyCode == Keys.PageDown) ShowPage(pageIndex + 1);
                else if (e.KeyCode == Keys.PageUp) ShowPage(pageIndex - 1);
                else if (e.KeyCode == Keys.Escape) Close();
            };
        }

        PrintingSystem PrintingSystem { get; }

        /// <summary>Adds a button after the print and export buttons.</summary>
        internal void AddTool(string text, EventHandler click) => bar.Items.Insert(2, new ToolStripButton(text, null, click));

        protected override void OnVisibleChanged(EventArgs e)
        {
            base.OnVisibleChanged(e);
            if (Visible) ShowPage(0);
        }

        void ShowPage(int index)
        {
            int count = PrintingSystem.Pages.Count;
            pageIndex = Math.Max(0, Math.Min(index, count - 1));
            pageLabel.Text = count == 0 ? "No pages" : "Page " + (pageIndex + 1) + " of " + count;
            Render();
        }

        void Render()
        {
            Size page = PrintingSystem.PageSettings.PageSize;   // 1/100 inch
            float z = zoom;
            if (fit)
            {
                float zw = (scroller.ClientSize.Width - 24) / (page.Width * 0.96f), zh = (scroller.ClientSize.Height - 24) / (page.Height * 0.96f);
                z = Math.Max(0.1f, Math.Min(zw, zh));
            }
            int w = Math.Max(1, (int)(page.Width * 0.96f * z)), h = Math.Max(1, (int)(page.Height * 0.96f * z));
            var bmp = new Bitmap(w, h);
            bmp.SetResolution(96f * z, 96f * z);
            using (Graphics g = Graphics.FromImage(bmp))
            {
                g.Clear(Color.White);
                g.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias;
                g.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic;
                if (pageIndex < PrintingSystem.Pages.Count) PrintingSystem.DrawPage(g, pageIndex, 0, 0);
            }
            Bitmap old = pagePanel.Page;
            pagePanel.Page = bmp;
            pagePanel.Size = new Size(w, h);
            pagePanel.Left = Math.Max(10, (scroller.ClientSize.Width - w) / 2);
            pagePanel.Invalidate();
            old?.Dispose();
        }

        void ExportPdf()
        {
            using (var dlg = new SaveFileDialog { Filter = "PDF files (*.pdf)|*.pdf", DefaultExt = "pdf", FileName = PrintingSystem.DocumentName + ".pdf" })
                if (dlg.ShowDialog(this) == DialogResult.OK) PrintingSystem.ExportToPdf(dlg.FileName);
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing) pagePanel.Page?.Dispose();
            base.Dispose(disposing);
        }
    }
}
