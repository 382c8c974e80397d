// Stand-in for DevExpress.XtraLayout (DevExpress WinForms): the layout control keeps the designer bounds of its
// controls, adds item captions, draws group frames, switches tabbed groups and hides hidden items. Written from
// the calls in DigitalPro.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.Utils;

namespace DevExpress.XtraLayout.Utils
{
    public enum LayoutType { Vertical, Horizontal }

    public struct Padding
    {
        public Padding(int all) : this(all, all, all, all) { }
        public Padding(int left, int right, int top, int bottom) { Left = left; Right = right; Top = top; Bottom = bottom; }
        public int Left { get; set; }
        public int Right { get; set; }
        public int Top { get; set; }
        public int Bottom { get; set; }
        public int All { get { return Left == Right && Left == Top && Left == Bottom ? Left : -1; } }
    }
}

namespace DevExpress.XtraLayout
{
    using DevExpress.XtraLayout.Utils;

    public enum SizeConstraintsType { Default, SupportHorzAlignment, Custom }
    public enum TextAlignModeItem { UseParentOptions, AutoSize, CustomSize }

    /// <summary>Base of layout items and groups.</summary>
    [ToolboxItem(false)]
    public class BaseLayoutItem : Component, ISupportInitialize
    {
        public string Name { get; set; } = "";
        public string Text { get; set; } = "";
        public bool TextVisible { get; set; } = true;
        public Size TextSize { get; set; }
        public Locations TextLocation { get; set; }
        public int TextToControlDistance { get; set; } = 5;
        public Point Location { get; set; }
        public Size Size { get; set; }
        public Utils.Padding Padding { get; set; }
        public Utils.Padding Spacing { get; set; }
        public bool Visible { get; set; } = true;
        public object Tag { get; set; }
        public LayoutControlGroup Parent { get; internal set; }
        public void BeginInit() { }
        public void EndInit() { }

        /// <summary>The controls this item (and any items inside it) show.</summary>
        internal virtual IEnumerable<Control> Controls() { yield break; }
    }

    public class LayoutControlItem : BaseLayoutItem
    {
        public Control Control { get; set; }
        /// <summary>
        /// The value is kept but never applied in this stub. DevExpress uses it as the item's
        /// minimum size when the size constraints type is Custom.
        /// </summary>
        public Size MinSize { get; set; }
        public SizeConstraintsType SizeConstraintsType { get; set; }
        public TextAlignModeItem TextAlignMode { get; set; }
        internal Label CaptionLabel;

        internal override IEnumerable<Control> Controls()
        {
            if (Control != null) yield return Control;
            if (CaptionLabel != null) yield return CaptionLabel;
        }
    }

    public class EmptySpaceItem : BaseLayoutItem
    {
        public EmptySpaceItem() { TextVisible = false; }
    }

    public class LayoutItemCollection : Collection<BaseLayoutItem>
    {
        readonly LayoutControlGroup owner;
        internal LayoutItemCollection(LayoutControlGroup owner) { this.owner = owner; }

        public void AddRange(BaseLayoutItem[] items) { foreach (var i in items) Add(i); }

        protected override void InsertItem(int index, BaseLayoutItem item)
        {
            base.InsertItem(index, item);
            if (owner != null) item.Parent = owner;
        }
    }

    public class LayoutControlGroup : BaseLayoutItem
    {
        public LayoutControlGroup() { Items = new LayoutItemCollection(this); }
        public LayoutItemCollection Items { get; }
        public LayoutType DefaultLayoutType { get; set; }
        public bool ExpandButtonVisible { get; set; }
        /// <summary>
        /// The value is only stored. A group marked as collapsed still shows all its controls here,
        /// while a collapsed DevExpress group hides its contents.
        /// </summary>
        public bool Expanded { get; set; } = true;

        internal override IEnumerable<Control> Controls()
        {
            foreach (var i in Items) foreach (var c in i.Controls()) yield return c;
        }
    }

    public class TabbedGroupCollection : Collection<LayoutControlGroup>
    {
        readonly TabbedControlGroup owner;
        internal TabbedGroupCollection(TabbedControlGroup owner) { this.owner = owner; }
        public void AddRange(BaseLayoutItem[] groups) { foreach (var g in groups) if (g is LayoutControlGroup lg) Add(lg); }
        protected override void InsertItem(int index, LayoutControlGroup item) { base.InsertItem(index, item); owner.Changed(); }
    }

    /// <summary>Groups shown one at a time under a row of tabs.</summary>
    public class TabbedControlGroup : BaseLayoutItem
    {
        int selectedIndex;
        internal FlowLayoutPanel Header;

        public TabbedControlGroup() { TabPages = new TabbedGroupCollection(this); }

        public TabbedGroupCollection TabPages { get; }

        public int SelectedTabPageIndex
        {
            get { return selectedIndex; }
            set { selectedIndex = value; Changed(); }
        }

        public LayoutControlGroup SelectedTabPage
        {
            get { return selectedIndex >= 0 && selectedIndex < TabPages.Count ? TabPages[selectedIndex] : null; }
            set { int i = TabPages.IndexOf(value); if (i >= 0) SelectedTabPageIndex = i; }
        }

        internal LayoutControl Owner;

        internal void Changed() { Owner?.ApplyVisibility(); }

        internal override IEnumerable<Control> Controls()
        {
            foreach (var p in TabPages) foreach (var c in p.Controls()) yield return c;
        }
    }

    /// <summary>Holds its controls at their designer bounds; adds captions, group frames, tabs and hidden items.</summary>
    public class LayoutControl : Panel, ISupportInitialize
    {
        readonly List<TabbedControlGroup> tabbedGroups = new List<TabbedControlGroup>();
        LayoutControlGroup root;
        bool initializing, built;

        public LayoutControl() { AutoScroll = true; SetStyle(ControlStyles.ResizeRedraw, true); }

        public LayoutControlGroup Root { get { return root; } set { root = value; if (!initializing && IsHandleCreated) Build(); } }
        public HiddenItemsCollection HiddenItems { get; }  = new HiddenItemsCollection();

        /// <summary>
        /// No code in this stub raises this event, because the stub has no customization form.
        /// DevExpress raises it when the layout customization form is closed.
        /// </summary>
        public event EventHandler HideCustomization;

        public void BeginInit() { initializing = true; }
        public void EndInit() { initializing = false; Build(); }

        protected override void OnHandleCreated(EventArgs e) { base.OnHandleCreated(e); if (!built) Build(); }

        /// <summary>User customisation is not kept by this stand-in; the designer layout stays.</summary>
        public void SaveLayoutToRegistry(string path) { }
        public void RestoreLayoutFromRegistry(string path) { }

        void Build()
        {
            if (root == null || built) return;
            built = true;
            SuspendLayout();
            foreach (var item in HiddenItems) foreach (var c in item.Controls()) c.Visible = false;
            AddCaptions(root);
            ResumeLayout(true);
            ApplyVisibility();
            Invalidate();
        }

        void AddCaptions(BaseLayoutItem item)
        {
            if (HiddenItems.Contains(item)) return;
            if (item is LayoutControlItem li && li.Control != null && li.TextVisible && !string.IsNullOrEmpty(li.Text) && li.CaptionLabel == null)
            {
                var c = li.Control;
                var label = new Label { Text = li.Text, AutoSize = false, TextAlign = ContentAlignment.MiddleLeft, BackColor = Color.Transparent };
                int width = li.TextAlignMode == TextAlignModeItem.CustomSize && li.TextSize.Width > 0 ? li.TextSize.Width
                    : TextRenderer.MeasureText(li.Text, Font).Width + 2;
                int dist = Math.Max(2, li.TextToControlDistance);
                if (li.TextLocation == Locations.Top)
                    label.SetBounds(c.Left, c.Top - 16 - dist, Math.Max(width, c.Width), 16);
                else
                    label.SetBounds(Math.Max(0, c.Left - width - dist), c.Top, width, Math.Min(c.Height, 22));
                li.CaptionLabel = label;
                Controls.Add(label);
            }
            else if (item is LayoutControlGroup g)
                foreach (var i in g.Items) AddCaptions(i);
            else if (item is TabbedControlGroup t)
            {
                t.Owner = this;
                tabbedGroups.Add(t);
                foreach (var p in t.TabPages) AddCaptions(p);
                AddTabHeader(t);
            }
        }

        void AddTabHeader(TabbedControlGroup t)
        {
            var bounds = ControlBounds(t.Controls());
            if (bounds.IsEmpty) return;
            var header = new FlowLayoutPanel { AutoSize = false, WrapContents = false, Height = 30, BackColor = Color.Transparent };
            header.SetBounds(bounds.Left, Math.Max(0, bounds.Top - 32), Math.Max(100, bounds.Width), 30);
            for (int i = 0; i < t.TabPages.Count; i++)
            {
                int index = i;
                var rb = new RadioButton { Appearance = Appearance.Button, AutoSize = true, Text = t.TabPages[i].Text, Checked = i == t.SelectedTabPageIndex, Margin = new System.Windows.Forms.Padding(0, 0, 2, 0) };
                rb.CheckedChanged += (s, e) => { if (rb.Checked && t.SelectedTabPageIndex != index) t.SelectedTabPageIndex = index; };
                header.Controls.Add(rb);
            }
            t.Header = header;
            Controls.Add(header);
        }

        static Rectangle ControlBounds(IEnumerable<Control> controls)
        {
            var r = Rectangle.Empty;
            foreach (var c in controls) r = r.IsEmpty ? c.Bounds : Rectangle.Union(r, c.Bounds);
            return r;
        }

        /// <summary>Shows the controls of selected tab pages only; hidden items stay hidden.</summary>
        internal void ApplyVisibility()
        {
            foreach (var t in tabbedGroups)
            {
                for (int i = 0; i < t.TabPages.Count; i++)
                {
                    bool show = i == t.SelectedTabPageIndex;
                    foreach (var c in t.TabPages[i].Controls()) c.Visible = show && !IsHidden(c);
                }
                if (t.Header != null)
                    for (int i = 0; i < t.Header.Controls.Count; i++)
                        if (t.Header.Controls[i] is RadioButton rb) rb.Checked = i == t.SelectedTabPageIndex;
            }
            Invalidate();
        }

        bool IsHidden(Control c)
        {
            foreach (var item in HiddenItems) foreach (var x in item.Controls()) if (x == c) return true;
            return false;
        }

        /// <summary>Draws a frame with caption around each visible group that shows its text.</summary>
        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            if (root != null) PaintGroup(e.Graphics, root, true);
        }

        void PaintGroup(Graphics g, BaseLayoutItem item, bool isRoot)
        {
            if (item is TabbedControlGroup t)
            {
                var page = t.SelectedTabPage;
                if (page != null) foreach (var i in page.Items) PaintGroup(g, i, false);
                return;
            }
            var grp = item as LayoutControlGroup;
            if (grp == null || HiddenItems.Contains(grp)) return;
            if (!isRoot && grp.TextVisible && !string.IsNullOrEmpty(grp.Text))
            {
                var list = new List<Control>();
                foreach (var c in grp.Controls()) if (c.Visible) list.Add(c);
                var r = ControlBounds(list);
                if (!r.IsEmpty)
                {
                    r.Inflate(4, 4);
                    r.Y -= 16; r.Height += 16;
                    r.Offset(AutoScrollPosition);
                    ControlPaint.DrawBorder(g, r, SystemColors.ControlDark, ButtonBorderStyle.Solid);
                    TextRenderer.DrawText(g, grp.Text, new Font(Font, FontStyle.Bold), new Point(r.Left + 4, r.Top + 1), ForeColor);
                }
            }
            foreach (var i in grp.Items) PaintGroup(g, i, false);
        }
    }

    public class HiddenItemsCollection : Collection<BaseLayoutItem>
    {
        public void AddRange(BaseLayoutItem[] items) { foreach (var i in items) Add(i); }
    }
}
