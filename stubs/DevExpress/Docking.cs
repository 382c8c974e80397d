// Stand-in for DevExpress.XtraBars.Docking (DevExpress WinForms): captioned dock panels docked at the form's
// edges, tabbed containers, hidden and floating panels, and a small XML layout. Written from the calls in
// DigitalPro.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using System.Xml;

namespace DevExpress.XtraBars.Docking
{
    /// <summary>
    /// Lays out captioned panels on a WinForms form: once Form is set or EndInit runs, DockManager
    /// tells each panel its manager, arranges nested panels into tab pages or a stack, hides hidden
    /// root panels, moves floating ones into their own tool windows once the form is shown, and
    /// puts a Splitter beside edge-docked ones. DockPanel turns its Dock and Visibility into
    /// Control.Dock, Visible, a TabControl page or a float form. A layout is saved as one Layout
    /// element with a Panel element per panel, and panels are matched back by ID and then by Name.
    /// </summary>
    public enum DockingStyle { Float = 0, Top = 1, Bottom = 2, Left = 3, Right = 4, Fill = 5 }
    /// <summary>
    /// This stub treats AutoHide the same as Visible, since only Hidden hides a panel. In
    /// DevExpress, an auto-hidden panel collapses to a tab at the form's edge instead.
    /// </summary>
    public enum DockVisibility { Visible, Hidden, AutoHide }

    /// <summary>
    /// Only ShowCloseButton is read in this stub, and only when captions are refreshed. The other
    /// options are stored but ignored, unlike DevExpress, which applies them.
    /// </summary>
    public class DockPanelOptions
    {
        public bool ShowAutoHideButton { get; set; } = true;
        public bool ShowCloseButton { get; set; } = true;
        public bool AllowFloating { get; set; } = true;
        public bool AllowDockFill { get; set; } = true;
        public bool FloatOnDblClick { get; set; } = true;
    }

    /// <summary>The client area of a dock panel.</summary>
    [ToolboxItem(false)]
    public class ControlContainer : Panel
    {
        public ControlContainer() { Dock = DockStyle.Fill; }
    }

    public class DockPanelCollection : Collection<DockPanel>
    {
        public void AddRange(DockPanel[] panels) { foreach (var p in panels) if (!Contains(p)) Add(p); }

        public DockPanel this[string name]
        {
            get { foreach (var p in this) if (p.Name == name) return p; return null; }
        }
    }

    /// <summary>A captioned panel docked at an edge of the form, floating, or a page of a tabbed container.</summary>
    public class DockPanel : Panel
    {
        readonly Panel header;
        readonly Label headerLabel;
        readonly Label closeButton;
        DockingStyle dock = DockingStyle.Left;
        DockVisibility visibility = DockVisibility.Visible;
        bool tabbed, arranging;
        TabControl tabs;
        DockPanel activeChild;
        Form floatForm;
        string tabText;
        readonly List<DockPanel> tabOrder = new List<DockPanel>();
        internal Splitter Splitter;

        public DockPanel()
        {
            header = new Panel { Dock = DockStyle.Top, Height = 20, BackColor = SystemColors.ActiveCaption };
            headerLabel = new Label { Dock = DockStyle.Fill, TextAlign = ContentAlignment.MiddleLeft, ForeColor = SystemColors.ActiveCaptionText, AutoEllipsis = true };
            closeButton = new Label { Dock = DockStyle.Right, Width = 20, Text = "x", TextAlign = ContentAlignment.MiddleCenter, ForeColor = SystemColors.ActiveCaptionText, Cursor = Cursors.Hand };
            closeButton.Click += (s, e) => Close();
            header.Controls.Add(headerLabel);
            header.Controls.Add(closeButton);
            Controls.Add(header);
        }

        public Guid ID { get; set; } = Guid.NewGuid();
        public DockPanelOptions Options { get; } = new DockPanelOptions();
        public int SavedIndex { get; set; }
        public DockingStyle SavedDock { get; set; }
        public Point FloatLocation { get; set; }
        public Size FloatSize { get; set; } = new Size(200, 200);
        public bool FloatVertical { get; set; }
        public DockManager DockManager { get; internal set; }

        public string TabText
        {
            get { return string.IsNullOrEmpty(tabText) ? Text : tabText; }
            set { tabText = value; UpdateCaptions(); }
        }

        public override string Text
        {
            get { return base.Text; }
            set { base.Text = value; UpdateCaptions(); }
        }

        void UpdateCaptions()
        {
            headerLabel.Text = Text;
            closeButton.Visible = Options.ShowCloseButton;
            if (Parent is TabPage page) page.Text = TabText;
            if (floatForm != null) floatForm.Text = Text;
            if (tabbed && activeChild != null) headerLabel.Text = activeChild.Text;
            if (Parent is TabPage && Parent.Parent?.Parent is DockPanel owner && owner.activeChild == this) owner.headerLabel.Text = Text;
        }

        /// <summary>Where the panel is docked (replaces Control.Dock; the values differ from DockStyle).</summary>
        public new DockingStyle Dock
        {
            get { return dock; }
            set { dock = value; ApplyDock(); }
        }

        void ApplyDock()
        {
            if (Parent is TabPage) { base.Dock = DockStyle.Fill; return; }
            switch (dock)
            {
                case DockingStyle.Top: base.Dock = DockStyle.Top; break;
                case DockingStyle.Bottom: base.Dock = DockStyle.Bottom; break;
                case DockingStyle.Left: base.Dock = DockStyle.Left; break;
                case DockingStyle.Right: base.Dock = DockStyle.Right; break;
                case DockingStyle.Fill: base.Dock = DockStyle.Fill; break;
                default: base.Dock = DockStyle.None; break;
            }
            if (Splitter != null)
            {
                Splitter.Dock = base.Dock == DockStyle.Fill || base.Dock == DockStyle.None ? DockStyle.Left : base.Dock;
                Splitter.Visible = Visible && base.Dock != DockStyle.Fill && base.Dock != DockStyle.None;
            }
        }

        public DockVisibility Visibility
        {
            get { return visibility; }
            set { if (visibility == value) return; visibility = value; ApplyVisibility(); }
        }

        public void Show() { Visibility = DockVisibility.Visible; }
        public new void Hide() { Visibility = DockVisibility.Hidden; }

        /// <summary>
        /// Close here only hides the panel. DevExpress also raises the manager's ClosingPanel and
        /// ClosedPanel events and lists the closed panel in HiddenPanels, whereas this stub never
        /// adds to that collection.
        /// </summary>
        public void Close() { Visibility = DockVisibility.Hidden; }

        DockPanel TabOwner { get { return Parent is TabPage && Parent.Parent?.Parent is DockPanel p ? p : null; } }

        internal void ApplyVisibility()
        {
            bool show = visibility != DockVisibility.Hidden;
            var owner = TabOwner ?? (tabHome != null && !show ? null : tabHome);
            if (owner != null) { owner.SetTabVisible(this, show); return; }
            if (dock == DockingStyle.Float && !(Parent is TabPage))
            {
                if (show) ShowFloating(); else floatForm?.Hide();
                return;
            }
            if (show && Parent == null && DockManager?.Form != null) DockManager.AddToForm(this);
            base.Visible = show;
            if (Splitter != null) Splitter.Visible = show && base.Dock != DockStyle.Fill && base.Dock != DockStyle.None;
        }

        void ShowFloating()
        {
            if (floatForm == null)
            {
                floatForm = new Form
                {
                    FormBorderStyle = FormBorderStyle.SizableToolWindow,
                    ShowInTaskbar = false,
                    StartPosition = FormStartPosition.Manual,
                    Text = Text,
                    Location = FloatLocation,
                    ClientSize = FloatSize.IsEmpty ? Size : FloatSize
                };
                floatForm.FormClosing += (s, e) =>
                {
                    if (e.CloseReason != CloseReason.UserClosing) return;
                    e.Cancel = true;
                    Close();
                };
                floatForm.Move += (s, e) => FloatLocation = floatForm.Location;
                floatForm.Resize += (s, e) => FloatSize = floatForm.ClientSize;
                Parent?.Controls.Remove(this);
                base.Dock = DockStyle.Fill;
                header.Visible = false;
                floatForm.Controls.Add(this);
                if (DockManager?.Form?.FindForm() is Form owner) floatForm.Owner = owner;
            }
            base.Visible = true;
            floatForm.Show();
        }

        /// <summary>The container holding the panel's controls.</summary>
        public ControlContainer ControlContainer
        {
            get { foreach (Control c in Controls) if (c is ControlContainer cc) return cc; return null; }
        }

        public bool Tabbed
        {
            get { return tabbed; }
            set { tabbed = value; ArrangeChildren(); }
        }

        public DockPanel ActiveChild
        {
            get { return activeChild; }
            set
            {
                activeChild = value;
                if (tabs != null && value != null && value.Parent is TabPage page && tabs.TabPages.Contains(page)) tabs.SelectedTab = page;
                UpdateCaptions();
            }
        }

        public int Count { get { return ChildPanels().Count; } }
        public DockPanel this[int index] { get { return ChildPanels()[index]; } }

        List<DockPanel> ChildPanels()
        {
            var list = new List<DockPanel>();
            if (tabs != null) list.AddRange(tabOrder);
            foreach (Control c in Controls) if (c is DockPanel p && !list.Contains(p)) list.Add(p);
            return list;
        }

        DockPanel tabHome;

        protected override void OnControlAdded(ControlEventArgs e)
        {
            base.OnControlAdded(e);
            if (arranging) return;
            if (e.Control is ControlContainer) e.Control.BringToFront();
            else if (e.Control is DockPanel && tabbed) ArrangeChildren();
        }

        /// <summary>Puts child dock panels into tabs (Tabbed) or stacks them.</summary>
        internal void ArrangeChildren()
        {
            var children = new List<DockPanel>();
            foreach (Control c in Controls) if (c is DockPanel p) children.Add(p);
            if (children.Count == 0) return;
            arranging = true;
            SuspendLayout();
            try
            {
                if (tabbed)
                {
                    if (tabs == null)
                    {
                        tabs = new TabControl { Dock = DockStyle.Fill, Alignment = TabAlignment.Bottom };
                        tabs.SelectedIndexChanged += (s, e) =>
                        {
                            if (tabs.SelectedTab != null && tabs.SelectedTab.Controls.Count > 0 && tabs.SelectedTab.Controls[0] is DockPanel p)
                            { activeChild = p; UpdateCaptions(); }
                        };
                        Controls.Add(tabs);
                        tabs.BringToFront();
                    }
                    // the designer adds pages in reverse order
                    children.Reverse();
                    foreach (var child in children)
                    {
                        Controls.Remove(child);
                        var page = new TabPage(child.TabText);
                        child.header.Visible = false;
                        child.tabHome = this;
                        page.Controls.Add(child);
                        child.ApplyDock();
                        tabOrder.Add(child);
                        if (child.visibility != DockVisibility.Hidden) tabs.TabPages.Add(page);
                        else child.hiddenPage = page;
                    }
                    if (activeChild != null) ActiveChild = activeChild;
                    else if (tabs.TabPages.Count > 0) tabs.SelectedIndex = 0;
                }
                else
                {
                    int n = children.Count, h = Math.Max(20, (ClientSize.Height - header.Height) / n);
                    for (int i = 0; i < n; i++)
                    {
                        var child = children[i];
                        child.header.Visible = true;
                        if (i == 0) { child.dock = DockingStyle.Fill; child.ApplyDock(); child.BringToFront(); }
                        else { child.dock = DockingStyle.Top; child.ApplyDock(); child.Height = h; }
                    }
                }
            }
            finally { arranging = false; ResumeLayout(true); }
            UpdateCaptions();
        }

        TabPage hiddenPage;

        void SetTabVisible(DockPanel child, bool show)
        {
            if (tabs == null) return;
            var page = child.Parent as TabPage ?? child.hiddenPage;
            if (page == null) return;
            if (show)
            {
                if (!tabs.TabPages.Contains(page))
                {
                    int pos = 0;
                    foreach (var p in tabOrder) { if (p == child) break; if (p.Parent is TabPage tp && tabs.TabPages.Contains(tp)) pos++; }
                    tabs.TabPages.Insert(Math.Min(pos, tabs.TabPages.Count), page);
                }
                child.hiddenPage = null;
                child.Visible = true;
                // Mono's TabControl shows a page only when the selected index changes; a page put
                // back at the selected index would stay blank, so the selection is made afresh.
                tabs.SelectedIndex = -1;
                tabs.SelectedTab = page;
                if (visibility == DockVisibility.Hidden) Visibility = DockVisibility.Visible;
            }
            else
            {
                tabs.TabPages.Remove(page);
                child.hiddenPage = page;
                if (tabs.TabPages.Count > 0)
                {
                    // as above: the page that moves into the selected index is shown only on a change
                    int selected = Math.Max(0, tabs.SelectedIndex);
                    tabs.SelectedIndex = -1;
                    tabs.SelectedIndex = selected;
                }
                if (tabs.TabPages.Count == 0 && visibility != DockVisibility.Hidden) Visibility = DockVisibility.Hidden;
            }
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && floatForm != null) { var f = floatForm; floatForm = null; f.Dispose(); }
            base.Dispose(disposing);
        }
    }

    public class TopZIndexControlsCollection : Collection<string>
    {
        public void AddRange(string[] names) { foreach (var n in names) Add(n); }
    }

    /// <summary>Holds the dock panels of a form.</summary>
    public class DockManager : Component, ISupportInitialize
    {
        readonly DockPanelCollection rootPanels = new DockPanelCollection();
        readonly DockPanelCollection hiddenPanels = new DockPanelCollection();
        Control form;
        bool initializing;

        public DockManager() { }
        public DockManager(IContainer container) { container?.Add(this); }

        public Control Form { get { return form; } set { form = value; if (!initializing) Setup(); } }
        /// <summary>
        /// Stored but never used in this stub, so panels show no caption images, unlike DevExpress.
        /// </summary>
        public object Images { get; set; }
        public DockPanelCollection RootPanels { get { return rootPanels; } }
        public DockPanelCollection HiddenPanels { get { return hiddenPanels; } }
        /// <summary>
        /// The names are collected but never applied to the z-order here. DevExpress keeps the
        /// named controls above the dock panels.
        /// </summary>
        public TopZIndexControlsCollection TopZIndexControls { get; } = new TopZIndexControlsCollection();
        /// <summary>
        /// Kept but never consulted in this stub, whereas DevExpress takes the appearance of its
        /// bars and panels from the controller.
        /// </summary>
        public BarAndDockingController Controller { get; set; }

        /// <summary>Every panel, containers and tab pages included.</summary>
        public DockPanelCollection Panels
        {
            get
            {
                var all = new DockPanelCollection();
                foreach (var p in rootPanels) Collect(p, all);
                foreach (var p in hiddenPanels) Collect(p, all);
                return all;
            }
        }

        static void Collect(DockPanel p, DockPanelCollection all)
        {
            if (all.Contains(p)) return;
            all.Add(p);
            for (int i = 0; i < p.Count; i++) Collect(p[i], all);
        }

        public void BeginInit() { initializing = true; }
        public void EndInit() { initializing = false; Setup(); }

        void Setup()
        {
            if (form == null) return;
            foreach (var p in Panels) p.DockManager = this;
            foreach (var p in Panels) p.ArrangeChildren();
            foreach (var p in rootPanels)
            {
                if (p.Visibility == DockVisibility.Hidden) { p.Visible = false; continue; }
                if (p.Dock == DockingStyle.Float) { p.Parent?.Controls.Remove(p); ShowWhenFormShown(p); continue; }
                AddSplitter(p);
            }
        }

        /// <summary>Shows a floating panel once its owner form is on screen.</summary>
        void ShowWhenFormShown(DockPanel p)
        {
            if (form.Visible && form.IsHandleCreated) { p.ApplyVisibility(); return; }
            EventHandler handler = null;
            handler = (s, e) =>
            {
                if (!form.Visible) return;
                form.VisibleChanged -= handler;
                if (p.Visibility != DockVisibility.Hidden) p.ApplyVisibility();
            };
            form.VisibleChanged += handler;
        }

        /// <summary>Adds a splitter next to a docked panel so its size can be dragged.</summary>
        void AddSplitter(DockPanel p)
        {
            if (p.Splitter != null || p.Parent == null || p.Dock == DockingStyle.Fill || p.Dock == DockingStyle.Float) return;
            var parent = p.Parent;
            var sp = new Splitter { Dock = ((Control)p).Dock, MinSize = 20, Width = 4, Height = 4 };
            parent.Controls.Add(sp);
            parent.Controls.SetChildIndex(sp, parent.Controls.GetChildIndex(p));
            p.Splitter = sp;
        }

        /// <summary>Places a panel in the form inside the bars.</summary>
        internal void AddToForm(DockPanel p)
        {
            form.Controls.Add(p);
            int index = -1;
            foreach (Control c in form.Controls)
                if (c is BarDockControl) { int i = form.Controls.GetChildIndex(c); if (index < 0 || i < index) index = i; }
            if (index >= 0) form.Controls.SetChildIndex(p, index);
            AddSplitter(p);
        }

        #region layout

        internal void WritePanels(XmlWriter w)
        {
            foreach (var p in Panels)
            {
                w.WriteStartElement("Panel");
                w.WriteAttributeString("Name", p.Name ?? "");
                w.WriteAttributeString("ID", p.ID.ToString());
                w.WriteAttributeString("Visibility", p.Visibility.ToString());
                w.WriteAttributeString("Dock", p.Dock.ToString());
                w.WriteAttributeString("Width", p.Width.ToString());
                w.WriteAttributeString("Height", p.Height.ToString());
                w.WriteAttributeString("FloatLocation", p.FloatLocation.X + "," + p.FloatLocation.Y);
                w.WriteAttributeString("FloatSize", p.FloatSize.Width + "," + p.FloatSize.Height);
                w.WriteEndElement();
            }
        }

        internal void ReadPanels(XmlElement root)
        {
            if (root.Name != "Layout") return;
            var panels = Panels;
            foreach (XmlNode n in root.ChildNodes)
            {
                var e = n as XmlElement;
                if (e == null || e.Name != "Panel") continue;
                DockPanel p = null;
                Guid id;
                if (Guid.TryParse(e.GetAttribute("ID"), out id)) foreach (var x in panels) if (x.ID == id) p = x;
                if (p == null) p = panels[e.GetAttribute("Name")];
                if (p == null) continue;
                int w, h;
                if (int.TryParse(e.GetAttribute("Width"), out w) && int.TryParse(e.GetAttribute("Height"), out h) && !(p.Parent is TabPage))
                {
                    if (p.Dock == DockingStyle.Left || p.Dock == DockingStyle.Right) p.Width = w;
                    else if (p.Dock == DockingStyle.Top || p.Dock == DockingStyle.Bottom) p.Height = h;
                }
                var fl = e.GetAttribute("FloatLocation").Split(',');
                if (fl.Length == 2 && int.TryParse(fl[0], out w) && int.TryParse(fl[1], out h)) p.FloatLocation = new Point(w, h);
                var fs = e.GetAttribute("FloatSize").Split(',');
                if (fs.Length == 2 && int.TryParse(fs[0], out w) && int.TryParse(fs[1], out h)) p.FloatSize = new Size(w, h);
                DockingStyle dock;
                if (Enum.TryParse(e.GetAttribute("Dock"), out dock) && dock != p.Dock && !(p.Parent is TabPage)) p.Dock = dock;
                DockVisibility v;
                if (Enum.TryParse(e.GetAttribute("Visibility"), out v)) p.Visibility = v;
            }
        }

        /// <summary>
        /// Writes this stub's own small Layout format rather than the layout XML that DevExpress
        /// writes. A file saved by DevExpress is therefore skipped by ReadPanels, which returns
        /// unless the root element is Layout.
        /// </summary>
        public void SaveLayoutToXml(string xmlFile)
        {
            using (var w = XmlWriter.Create(xmlFile, new XmlWriterSettings { Indent = true }))
            {
                w.WriteStartElement("Layout");
                WritePanels(w);
                w.WriteEndElement();
            }
        }

        public void RestoreLayoutFromXml(string xmlFile)
        {
            var doc = new XmlDocument();
            doc.Load(xmlFile);
            if (doc.DocumentElement != null) ReadPanels(doc.DocumentElement);
        }

        #endregion
    }
}
