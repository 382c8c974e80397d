// Stand-in for DevExpress XtraReports: XtraReport lays its bands out on pages (report header, group headers,
// one detail band per record of its DataSource with XRBinding paths applied and BeforePrint raised, page
// header and footer on every page) and previews, prints or exports the pages through a PrintingSystem.
// Layouts are saved and loaded in this stand-in's own XML (see LoadLayout); the designer is the preview.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Printing;
using System.Globalization;
using System.Windows.Forms;
using System.Xml;
using DevExpress.XtraGrid;
using DevExpress.XtraPrinting;

namespace DevExpress.XtraReports.UI
{
    /// <summary>Collects the pages of a report while its bands are laid out.</summary>
    internal class ReportBuilder
    {
        readonly XtraReport report;
        readonly List<Page> pages = new List<Page>();
        readonly float pageW, pageH, left, top, bottom;
        Page page;
        float y, footerTop;

        public ReportBuilder(XtraReport report)
        {
            this.report = report;
            Size s = report.PrintingSystem.PageSettings.PageSize;
            pageW = s.Width; pageH = s.Height;
            Margins m = report.Margins;
            left = m.Left; top = m.Top; bottom = m.Bottom;
        }

        public List<Page> Pages => pages;

        /// <summary>Adds a brick at a position and size in 1/100 inch on the current page.</summary>
        public void Add(Brick brick, float x, float yy, float w, float h)
        {
            page.Placed.Add(new KeyValuePair<Brick, RectangleF>(brick, new RectangleF(x * 3f, yy * 3f, w * 3f, h * 3f)));
        }

        /// <summary>A control laid out for printing: position relative to its band, grown size, children.</summary>
        class Placed
        {
            public XRControl Control;
            public float X, Y, W, H;
            public readonly List<Placed> Children = new List<Placed>();
        }

        /// <summary>Applies bindings, raises BeforePrint and sizes a control and its children; controls below a
        /// grown control move down by its growth. Returns null for a control that is not printed.</summary>
        Placed Layout(XRControl c, float x, float y)
        {
            if (!c.Visible) return null;
            report.ApplyBindings(c);
            if (!c.RaiseBeforePrint()) return null;
            var p = new Placed { Control = c, X = x, Y = y, W = c.Width, H = c.Height };
            var kids = new List<XRControl>();
            foreach (XRControl k in c.Controls) kids.Add(k);
            kids.Sort((a, b) => a.Top.CompareTo(b.Top));
            var grown = new List<KeyValuePair<float, float>>();   // original bottom, growth
            float bottom = c.Height;
            foreach (XRControl k in kids)
            {
                float shift = 0;
                foreach (var g in grown) if (g.Key <= k.Top + 0.5f) shift = Math.Max(shift, g.Value);
                Placed kp = Layout(k, x + k.Left, y + k.Top + shift);
                if (kp == null) continue;
                p.Children.Add(kp);
                grown.Add(new KeyValuePair<float, float>(k.Top + k.Height, shift + kp.H - k.Height));
                bottom = Math.Max(bottom, k.Top + shift + kp.H);
            }
            p.H = Math.Max(Math.Max(p.H, c.ContentHeight()), c is XRPanel || c is Band ? bottom : 0);
            return p;
        }

        void Render(Placed p, float dy)
        {
            p.Control.Render(this, p.X, p.Y + dy, p.W, p.H);
            foreach (Placed k in p.Children) Render(k, dy);
        }

        void RenderBandAt(Band band, float at)
        {
            if (band == null) return;
            Placed p = Layout(band, left, 0);
            if (p != null) Render(p, at);
        }

        void NewPage()
        {
            FinishPage();
            page = new Page(pages.Count);
            pages.Add(page);
            y = top;
            PageFooterBand footer = report.Find<PageFooterBand>();
            footerTop = pageH - bottom - (footer != null ? footer.Height : 0);
            PageHeaderBand header = report.Find<PageHeaderBand>();
            if (header != null) { RenderBandAt(header, y); y += header.Height; }
        }

        void FinishPage()
        {
            if (page == null) return;
            PageFooterBand footer = report.Find<PageFooterBand>();
            if (footer != null) RenderBandAt(footer, footerTop);
        }

        /// <summary>Prints a band below the last one, starting a new page when it does not fit.</summary>
        public void Print(Band band)
        {
            if (band == null) return;
            if (page == null) NewPage();
            Placed p = Layout(band, left, 0);
            if (p == null) return;
            if (y + p.H > footerTop && y > top + 0.5f) NewPage();
            Render(p, y);
            y += p.H;
        }

        public void Finish()
        {
            if (page == null) NewPage();
            FinishPage();
            page = null;
        }
    }

    public class XtraReport : Component, ISupportInitialize
    {
        readonly XRControlReportRoot root;
        PrintingSystem printingSystem;
        IList rows;
        int currentRow = -1;

        public XtraReport()
        {
            root = new XRControlReportRoot(this);
            Bands = new BandCollection(root);
        }

        public BandCollection Bands { get; }
        public object DataSource { get; set; }
        public bool Landscape { get; set; }
        public Margins Margins { get; set; } = new Margins(100, 100, 100, 100);

        internal PrintingSystem PrintingSystem
        {
            get
            {
                if (printingSystem == null) printingSystem = new PrintingSystem();
                printingSystem.PageSettings.Landscape = Landscape;
                printingSystem.PageSettings.Margins = Margins;
                printingSystem.DocumentName = GetType().Name;
                return printingSystem;
            }
        }

        internal T Find<T>() where T : Band
        {
            foreach (Band b in Bands) if (b is T t) return t;
            return null;
        }

        /// <summary>The record being printed.</summary>
        public object GetCurrentRow() => rows != null && currentRow >= 0 && currentRow < rows.Count ? rows[currentRow] : null;

        /// <summary>A field (or dotted path) of the record being printed.</summary>
        public object GetCurrentColumnValue(string columnName) => DataHelper.GetValue(GetCurrentRow(), columnName);

        internal void ApplyBindings(XRControl c)
        {
            foreach (XRBinding b in c.DataBindings)
            {
                object record = GetCurrentRow();
                if (record == null && rows == null && b.DataSource != null)
                {
                    IList l = DataHelper.GetList(b.DataSource);
                    record = l != null && l.Count > 0 ? l[0] : null;
                }
                if (string.Equals(b.PropertyName, "Text", StringComparison.OrdinalIgnoreCase))
                    c.Text = DataHelper.Format(DataHelper.GetValue(record, b.DataMember), b.FormatString);
            }
        }

        IList ResolveRows()
        {
            object ds = DataSource;
            if (ds == null)
                foreach (XRControl c in AllControls())
                    foreach (XRBinding b in c.DataBindings)
                        if (b.DataSource != null) { ds = b.DataSource; break; }
            return DataHelper.GetList(ds);
        }

        IEnumerable<XRControl> AllControls()
        {
            var stack = new Stack<XRControl>();
            foreach (Band b in Bands) stack.Push(b);
            while (stack.Count > 0)
            {
                XRControl c = stack.Pop();
                yield return c;
                foreach (XRControl child in c.Controls) stack.Push(child);
            }
        }

        /// <summary>Lays the report out on pages.</summary>
        public void CreateDocument()
        {
            PrintingSystem ps = PrintingSystem;
            var builder = new ReportBuilder(this);
            rows = ResolveRows();
            currentRow = rows != null && rows.Count > 0 ? 0 : -1;
            foreach (Band b in Bands) if (b is GroupHeaderBand) builder.Print(b);
            DetailBand detail = Find<DetailBand>();
            if (rows == null) builder.Print(detail);
            else
                for (currentRow = 0; currentRow < rows.Count; currentRow++) builder.Print(detail);
            currentRow = rows != null && rows.Count > 0 ? rows.Count - 1 : -1;
            builder.Finish();
            ps.SetPages(builder.Pages);
        }

        void EnsureDocument()
        {
            if (PrintingSystem.Pages.Count == 0) CreateDocument();
        }

        public void ShowPreview()
        {
            EnsureDocument();
            PrintingSystem.ShowPreview();
        }

        public void CreatePdfDocument(string path)
        {
            EnsureDocument();
            PrintingSystem.ExportToPdf(path);
        }

        public void CreateHtmlDocument(string path)
        {
            EnsureDocument();
            PrintingSystem.ExportToHtml(path);
        }

        /// <summary>Reads a layout saved by SaveLayout (this stand-in's own XML, not the designer's .repx): each
        /// Control element sets the position, size, visibility and text of the report's control of that Name.
        /// A missing file is an error, as it is for the designer's loader.</summary>
        public void LoadLayout(string fileName)
        {
            if (!System.IO.File.Exists(fileName)) throw new System.IO.FileNotFoundException("Report layout not found", fileName);
            var doc = new XmlDocument();
            doc.Load(fileName);
            var byName = new Dictionary<string, XRControl>();
            foreach (XRControl c in AllControls()) if (c.Name != "") byName[c.Name] = c;
            foreach (XmlElement e in doc.DocumentElement.SelectNodes("Control"))
            {
                if (!byName.TryGetValue(e.GetAttribute("Name"), out XRControl c)) continue;
                int Get(string name, int value) => e.HasAttribute(name) ? int.Parse(e.GetAttribute(name), CultureInfo.InvariantCulture) : value;
                c.Location = new Point(Get("Left", c.Left), Get("Top", c.Top));
                c.Width = Get("Width", c.Width);
                c.Height = Get("Height", c.Height);
                if (e.HasAttribute("Visible")) c.Visible = bool.Parse(e.GetAttribute("Visible"));
                if (e.HasAttribute("Text")) c.Text = e.GetAttribute("Text");
            }
        }

        /// <summary>Writes the report's named controls as a layout LoadLayout reads.</summary>
        public void SaveLayout(string fileName)
        {
            using (XmlWriter w = XmlWriter.Create(fileName, new XmlWriterSettings { Indent = true }))
            {
                w.WriteStartElement("ReportLayout");
                foreach (XRControl c in AllControls())
                {
                    if (c.Name == "") continue;
                    w.WriteStartElement("Control");
                    w.WriteAttributeString("Name", c.Name);
                    w.WriteAttributeString("Left", c.Left.ToString(CultureInfo.InvariantCulture));
                    w.WriteAttributeString("Top", c.Top.ToString(CultureInfo.InvariantCulture));
                    w.WriteAttributeString("Width", c.Width.ToString(CultureInfo.InvariantCulture));
                    w.WriteAttributeString("Height", c.Height.ToString(CultureInfo.InvariantCulture));
                    w.WriteAttributeString("Visible", c.Visible ? "true" : "false");
                    w.WriteAttributeString("Text", c.Text ?? "");
                    w.WriteEndElement();
                }
                w.WriteEndElement();
            }
        }

        /// <summary>There is no report designer here: the preview, with a button that saves the report's layout
        /// to a file (edited by hand, then loaded with LoadLayout).</summary>
        public void ShowDesigner()
        {
            PrintingSystem.PreviewFormEx.AddTool("Save Layout...", (s, e) =>
            {
                using (var dlg = new SaveFileDialog { Filter = "Report layouts (*.repx)|*.repx", DefaultExt = "repx" })
                    if (dlg.ShowDialog() == DialogResult.OK) SaveLayout(dlg.FileName);
            });
            ShowPreview();
        }

        public void BeginInit() { }
        public void EndInit() { }

        protected override void Dispose(bool disposing)
        {
            if (disposing) printingSystem?.Dispose();
            base.Dispose(disposing);
        }
    }
}
