// Stand-in for DevExpress.XtraBars.BarManager (DevExpress WinForms): builds the form's MenuStrip, ToolStrips and
// StatusStrip from its bars, handles item shortcuts and saves/restores a small XML layout. Written from the
// calls in DigitalPro.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using System.Xml;
using DevExpress.Utils;
using DevExpress.XtraBars.Docking;
using DevExpress.XtraEditors.Repository;

namespace DevExpress.XtraBars
{
    public class BarManager : Component, ISupportInitialize
    {
        readonly Bars bars;
        readonly BarItems items;
        readonly BarDockControls dockControls;
        readonly BarManagerCategoryCollection categories = new BarManagerCategoryCollection();
        readonly RepositoryItemCollection repositoryItems = new RepositoryItemCollection();
        readonly List<BarDockControl> ownDockControls = new List<BarDockControl>();
        Control form;
        bool initializing, built;
        ShortcutFilter filter;

        public BarManager() { bars = new Bars(this); items = new BarItems(this); dockControls = new BarDockControls(this); }
        public BarManager(IContainer container) : this() { container?.Add(this); }

        public Bars Bars { get { return bars; } }
        public BarItems Items { get { return items; } }
        public BarDockControls DockControls { get { return dockControls; } }
        public BarManagerCategoryCollection Categories { get { return categories; } }
        public RepositoryItemCollection RepositoryItems { get { return repositoryItems; } }
        public DockManager DockManager { get; set; }
        public BarAndDockingController Controller { get; set; }
        public ToolTipController ToolTipController { get; set; }
        public object Images { get; set; }
        public object LargeImages { get; set; }
        public Bar MainMenu { get; set; }
        public Bar StatusBar { get; set; }
        public int MaxItemId { get; set; }
        public string RegistryPath { get; set; } = "";
        public string LayoutVersion { get; set; } = "";
        /// <summary>
        /// These flags, like MdiMenuMergeStyle below, are only stored and nothing in this stub
        /// reads them, while in DevExpress they switch customization, moving bars on toolbars, the
        /// toolbars popup and MDI menu merging on or off.
        /// </summary>
        public bool AllowCustomization { get; set; } = true;
        public bool AllowMoveBarOnToolbar { get; set; } = true;
        public bool AllowShowToolbarsPopup { get; set; } = true;
        public bool CloseButtonAffectAllTabs { get; set; } = true;
        public BarMdiMenuMergeStyle MdiMenuMergeStyle { get; set; }

        /// <summary>The form or user control whose edges get the bars.</summary>
        public Control Form
        {
            get { return form; }
            set
            {
                if (form == value) return;
                if (form != null) form.HandleCreated -= FormHandleCreated;
                form = value;
                if (form != null) form.HandleCreated += FormHandleCreated;
                if (!initializing && form != null) Build();
            }
        }

        public event ItemClickEventHandler ItemClick;
        public event LayoutUpgadeEventHandler LayoutUpgrade;

        internal void RaiseItemClick(ItemClickEventArgs e) { ItemClick?.Invoke(this, e); }

        public void BeginInit() { initializing = true; }
        public void EndInit() { initializing = false; Build(); }

        void FormHandleCreated(object sender, EventArgs e) { if (!built) Build(); }

        internal Image GetImage(object list, int index)
        {
            if (index < 0) return null;
            if (list is ImageCollection ic) return index < ic.Images.Count ? ic.Images[index] : null;
            if (list is ImageList il) return index < il.Images.Count ? il.Images[index] : null;
            return null;
        }

        BarDockControl GetDockControl(BarDockStyle dock)
        {
            // the designer's dock controls are top, bottom, left, right in that order
            for (int i = 0; i < dockControls.Count; i++)
            {
                var dc = dockControls[i];
                if (dc.BarDock == BarDockStyle.None)
                {
                    dc.BarDock = i == 0 ? BarDockStyle.Top : i == 1 ? BarDockStyle.Bottom : i == 2 ? BarDockStyle.Left : BarDockStyle.Right;
                    dc.Dock = ToDockStyle(dc.BarDock);
                }
                if (dc.BarDock == dock)
                {
                    if (dc.Parent == null && form != null) form.Controls.Add(dc);
                    return dc;
                }
            }
            foreach (var dc in ownDockControls) if (dc.BarDock == dock) return dc;
            var created = new BarDockControl { BarDock = dock, Dock = ToDockStyle(dock) };
            ownDockControls.Add(created);
            if (form != null) form.Controls.Add(created);
            return created;
        }

        static DockStyle ToDockStyle(BarDockStyle d)
        {
            switch (d)
            {
                case BarDockStyle.Bottom: return DockStyle.Bottom;
                case BarDockStyle.Left: return DockStyle.Left;
                case BarDockStyle.Right: return DockStyle.Right;
                default: return DockStyle.Top;
            }
        }

        /// <summary>Makes the strips of every bar and puts them at the form's edges.</summary>
        void Build()
        {
            if (form == null || initializing) return;
            built = true;
            // docked bars in row order; the main menu first
            var ordered = new List<Bar>(bars);
            ordered.Sort((a, b) =>
            {
                int ma = a == MainMenu ? 0 : 1, mb = b == MainMenu ? 0 : 1;
                if (ma != mb) return ma.CompareTo(mb);
                if (a.DockRow != b.DockRow) return a.DockRow.CompareTo(b.DockRow);
                return a.DockCol.CompareTo(b.DockCol);
            });
            foreach (var dock in new[] { BarDockStyle.Top, BarDockStyle.Bottom, BarDockStyle.Left, BarDockStyle.Right })
            {
                var host = GetDockControl(dock);
                host.SuspendLayout();
                // each strip goes in front of the ones before it, so the first bar lies at the form's edge
                var mine = ordered.FindAll(b => EffectiveDock(b) == dock);
                foreach (var bar in mine)
                {
                    CreateStrip(bar, dock);
                    host.Controls.Add(bar.Strip);
                    bar.Strip.BringToFront();
                }
                host.ResumeLayout(true);
            }
            if (form is Form f && MainMenu?.Strip is MenuStrip ms) f.MainMenuStrip = ms;
            if (filter == null)
            {
                filter = new ShortcutFilter(this);
                Application.AddMessageFilter(filter);
            }
        }

        BarDockStyle EffectiveDock(Bar bar)
        {
            if (bar == StatusBar) return BarDockStyle.Bottom;
            if (bar == MainMenu) return BarDockStyle.Top;
            // A bar docked as Standalone is put at the top edge here, unlike DevExpress, which
            // shows such a bar inside a StandaloneBarDockControl placed on the form.
            return bar.DockStyle == BarDockStyle.None || bar.DockStyle == BarDockStyle.Standalone ? BarDockStyle.Top : bar.DockStyle;
        }

        void CreateStrip(Bar bar, BarDockStyle dock)
        {
            if (bar.Strip != null) { bar.Strip.Parent?.Controls.Remove(bar.Strip); DisposeItems(bar.Strip.Items); bar.Strip.Dispose(); }
            ToolStrip strip;
            StripKind kind;
            if (bar == MainMenu) { strip = new MenuStrip(); kind = StripKind.MainMenu; }
            else if (bar == StatusBar || dock == BarDockStyle.Bottom && bar.OptionsBar.UseWholeRow) { strip = new StatusStrip { SizingGrip = false }; kind = StripKind.StatusBar; }
            else { strip = new ToolStrip { GripStyle = ToolStripGripStyle.Hidden }; kind = StripKind.Toolbar; }
            strip.Text = bar.Text;
            strip.Name = bar.BarName;
            strip.Dock = ToDockStyle(dock);
            if (dock == BarDockStyle.Left || dock == BarDockStyle.Right) strip.LayoutStyle = ToolStripLayoutStyle.VerticalStackWithOverflow;
            if (kind == StripKind.MainMenu && bar.OptionsBar.MultiLine) strip.LayoutStyle = ToolStripLayoutStyle.Flow;
            strip.Visible = bar.Visible;
            if (dock == BarDockStyle.Top || dock == BarDockStyle.Bottom) strip.AutoSize = false;
            strip.ShowItemToolTips = true;
            strip.Tag = kind;
            bar.Strip = strip;
            LinkBuilder.Fill(strip.Items, bar.ItemLinks, kind);
            bar.ApplyAppearance();
        }

        static void DisposeItems(ToolStripItemCollection c)
        {
            var list = new List<ToolStripItem>();
            foreach (ToolStripItem i in c) list.Add(i);
            c.Clear();
            foreach (var i in list) i.Dispose();
        }

        /// <summary>A bar added after the strips were built gets its own strip.</summary>
        internal void BarAdded(Bar bar)
        {
            if (!built || bar.Strip != null) return;
            var dock = EffectiveDock(bar);
            var host = GetDockControl(dock);
            CreateStrip(bar, dock);
            host.Controls.Add(bar.Strip);
            if (dock == BarDockStyle.Bottom || dock == BarDockStyle.Right) bar.Strip.BringToFront();
        }

        /// <summary>Refills a bar's strip after its links changed.</summary>
        internal void RebuildBar(Bar bar)
        {
            if (bar.Strip == null) return;
            bar.Strip.SuspendLayout();
            DisposeItems(bar.Strip.Items);
            LinkBuilder.Fill(bar.Strip.Items, bar.ItemLinks, (StripKind)bar.Strip.Tag);
            bar.Strip.ResumeLayout(true);
        }

        /// <summary>Runs the item whose shortcut was pressed in the manager's form.</summary>
        internal bool ProcessShortcut(Keys keys)
        {
            if (form == null || form.IsDisposed || !form.Visible) return false;
            Form owner = form as Form ?? form.FindForm();
            if (owner == null || System.Windows.Forms.Form.ActiveForm != owner) return false;
            bool plain = (keys & (Keys.Control | Keys.Alt)) == 0;
            if (plain)
            {
                // keys without Ctrl/Alt stay with a text editor that has the focus
                var focused = FocusedControl(owner);
                if (focused is TextBoxBase || focused is ComboBox || focused is NumericUpDown || focused is DateTimePicker) return false;
            }
            foreach (var item in items)
            {
                if (!item.ItemShortcut.IsExist || item.ItemShortcut.Key != keys || !item.Enabled) continue;
                if (item.Visibility == BarItemVisibility.Never) continue;
                item.PerformClick();
                return true;
            }
            return false;
        }

        static Control FocusedControl(Form f)
        {
            Control c = f.ActiveControl;
            while (c is ContainerControl cc && cc.ActiveControl != null) c = cc.ActiveControl;
            return c;
        }

        sealed class ShortcutFilter : IMessageFilter
        {
            readonly WeakReference owner;
            public ShortcutFilter(BarManager m) { owner = new WeakReference(m); }

            public bool PreFilterMessage(ref Message m)
            {
                const int WM_KEYDOWN = 0x100, WM_SYSKEYDOWN = 0x104;
                if (m.Msg != WM_KEYDOWN && m.Msg != WM_SYSKEYDOWN) return false;
                var mgr = owner.Target as BarManager;
                if (mgr == null) { Application.RemoveMessageFilter(this); return false; }
                Keys key = (Keys)(m.WParam.ToInt64() & 0xFFFF);
                if (key == Keys.ControlKey || key == Keys.ShiftKey || key == Keys.Menu) return false;
                try { return mgr.ProcessShortcut(key | Control.ModifierKeys); }
                catch { return false; }
            }
        }

        #region layout persistence

        /// <summary>Writes bar, item and dock-panel state as XML.</summary>
        void WriteLayout(XmlWriter w, bool withItems)
        {
            w.WriteStartElement("Layout");
            w.WriteAttributeString("Version", LayoutVersion ?? "");
            foreach (var bar in bars)
            {
                w.WriteStartElement("Bar");
                w.WriteAttributeString("Name", bar.BarName ?? "");
                w.WriteAttributeString("Visible", bar.Visible.ToString());
                w.WriteAttributeString("DockStyle", bar.DockStyle.ToString());
                w.WriteAttributeString("DockRow", bar.DockRow.ToString());
                w.WriteAttributeString("DockCol", bar.DockCol.ToString());
                w.WriteEndElement();
            }
            if (withItems)
                foreach (var item in items)
                {
                    if (string.IsNullOrEmpty(item.Name)) continue;
                    w.WriteStartElement("Item");
                    w.WriteAttributeString("Name", item.Name);
                    w.WriteAttributeString("Visibility", item.Visibility.ToString());
                    w.WriteEndElement();
                }
            DockManager?.WritePanels(w);
            w.WriteEndElement();
        }

        string ReadLayout(XmlDocument doc)
        {
            var root = doc.DocumentElement;
            if (root == null || root.Name != "Layout") return null;
            foreach (XmlNode n in root.ChildNodes)
            {
                var e = n as XmlElement;
                if (e == null) continue;
                if (e.Name == "Bar")
                {
                    var bar = bars[e.GetAttribute("Name")];
                    if (bar == null) continue;
                    bool v;
                    // Only the Visible attribute is applied; the DockStyle, DockRow and DockCol
                    // that WriteLayout stores are not read back, unlike DevExpress, whose layout
                    // restore also puts bars back in their saved positions.
                    if (bool.TryParse(e.GetAttribute("Visible"), out v)) bar.Visible = v;
                }
                else if (e.Name == "Item")
                {
                    var item = items[e.GetAttribute("Name")];
                    BarItemVisibility vis;
                    if (item != null && Enum.TryParse(e.GetAttribute("Visibility"), out vis)) item.Visibility = vis;
                }
            }
            DockManager?.ReadPanels(root);
            return root.GetAttribute("Version");
        }

        void SaveTo(Stream s, bool withItems)
        {
            using (var w = XmlWriter.Create(s, new XmlWriterSettings { Indent = true, Encoding = new System.Text.UTF8Encoding(false) }))
                WriteLayout(w, withItems);
        }

        string SaveToString(bool withItems)
        {
            using (var ms = new MemoryStream())
            {
                SaveTo(ms, withItems);
                return System.Text.Encoding.UTF8.GetString(ms.ToArray());
            }
        }

        void RestoreFrom(XmlDocument doc)
        {
            string previous = ReadLayout(doc);
            if (previous != null && previous != (LayoutVersion ?? ""))
                LayoutUpgrade?.Invoke(this, new LayoutUpgadeEventArgs(previous));
        }

        public void SaveLayoutToXml(string xmlFile) { using (var fs = File.Create(xmlFile)) SaveTo(fs, false); }
        public void SaveToXml(string xmlFile) { using (var fs = File.Create(xmlFile)) SaveTo(fs, true); }

        public void RestoreLayoutFromXml(string xmlFile)
        {
            var doc = new XmlDocument();
            doc.Load(xmlFile);
            RestoreFrom(doc);
        }

        public void RestoreFromXml(string xmlFile) { RestoreLayoutFromXml(xmlFile); }

        static string RegistryKeyPath(string path) { return (path ?? "").Trim('\\', '/'); }

        public void SaveLayoutToRegistry(string path) { SaveToRegistryCore(path, false); }
        public void SaveToRegistry(string path) { SaveToRegistryCore(path, true); }
        public void SaveToRegistry() { SaveToRegistry(RegistryPath); }

        void SaveToRegistryCore(string path, bool withItems)
        {
            try
            {
                using (var key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(RegistryKeyPath(path)))
                    key?.SetValue("BarLayout", SaveToString(withItems));
            }
            catch (Exception) { }
        }

        public void RestoreLayoutFromRegistry(string path)
        {
            string xml = null;
            try
            {
                using (var key = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(RegistryKeyPath(path)))
                    xml = key?.GetValue("BarLayout") as string;
            }
            catch (Exception) { }
            if (string.IsNullOrEmpty(xml)) return;
            var doc = new XmlDocument();
            doc.LoadXml(xml);
            RestoreFrom(doc);
        }

        public void RestoreFromRegistry(string path) { RestoreLayoutFromRegistry(path); }
        public void RestoreFromRegistry() { RestoreFromRegistry(RegistryPath); }

        #endregion

        protected override void Dispose(bool disposing)
        {
            if (disposing && filter != null) { Application.RemoveMessageFilter(filter); filter = null; }
            base.Dispose(disposing);
        }
    }
}
