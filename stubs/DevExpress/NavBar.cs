// Stand-in for DevExpress.XtraNavBar (DevExpress WinForms): a navigation pane of groups holding link lists or a
// control container; links raise LinkClicked and can be hit-tested. Written from the calls in DigitalPro.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace DevExpress.XtraNavBar.ViewInfo
{
    public class BaseViewInfoRegistrator
    {
        public virtual string ViewName { get { return "Base"; } }
    }

    public class SkinNavigationPaneViewInfoRegistrator : BaseViewInfoRegistrator
    {
        public override string ViewName { get { return "SkinNavigationPane"; } }
    }
}

namespace DevExpress.XtraNavBar
{
    using DevExpress.XtraNavBar.ViewInfo;

    public enum NavBarGroupStyle { Default, SmallIconsList, LargeIconsList, SmallIconsText, LargeIconsText, ControlContainer }
    public enum NavBarImage { Default, Small, Large }
    public enum SkinExplorerBarViewScrollStyle { Default, Buttons, ScrollBar }

    public class NavBarLinkEventArgs : EventArgs
    {
        public NavBarLinkEventArgs(NavBarItemLink link) { Link = link; }
        public NavBarItemLink Link { get; }
    }

    public delegate void NavBarLinkEventHandler(object sender, NavBarLinkEventArgs e);

    /// <summary>An entry that can be linked into groups.</summary>
    [ToolboxItem(false)]
    public class NavBarItem : Component
    {
        string caption = "";

        public NavBarItem() { }
        public NavBarItem(string caption) { this.caption = caption ?? ""; }

        public string Caption { get { return caption; } set { caption = value ?? ""; NavBar?.InvalidateLists(); } }
        public string Hint { get; set; } = "";
        /// <summary>
        /// Image indexes are stored but never drawn: the links are plain ListBox rows without
        /// icons, while DevExpress shows the item's image.
        /// </summary>
        public int SmallImageIndex { get; set; } = -1;
        public int LargeImageIndex { get; set; } = -1;
        public object Tag { get; set; }
        public string Name { get; set; } = "";
        /// <summary>
        /// A disabled item's link is still listed in this stub and looks like the others; ClickLink
        /// only ignores its clicks, while DevExpress draws it greyed out.
        /// </summary>
        public bool Enabled { get; set; } = true;
        public bool Visible { get; set; } = true;
        public NavBarControl NavBar { get; internal set; }

        public event NavBarLinkEventHandler LinkClicked;

        internal void RaiseLinkClicked(NavBarItemLink link) { LinkClicked?.Invoke(this, new NavBarLinkEventArgs(link)); }

        public override string ToString() { return caption; }
    }

    /// <summary>An item's place in a group.</summary>
    public class NavBarItemLink : IDisposable
    {
        internal NavBarItemLink(NavBarItem item) { Item = item; }

        public NavBarItem Item { get; }
        public NavBarGroup Group { get; internal set; }
        public string Caption { get { return Item.Caption; } }
        public bool Visible { get { return Item.Visible; } }
        public bool Enabled { get { return Item.Enabled; } }
        public NavBarControl NavBar { get { return Group?.NavBar; } }

        public void Dispose() { Group?.ItemLinks.Remove(this); }

        public override string ToString() { return Caption; }
    }

    public class NavLinkCollection : Collection<NavBarItemLink>
    {
        readonly NavBarGroup group;
        internal NavLinkCollection(NavBarGroup group) { this.group = group; }

        public event CollectionChangeEventHandler CollectionChanged;

        public NavBarItemLink Add(NavBarItem item)
        {
            var link = new NavBarItemLink(item);
            Add(link);
            return link;
        }

        public void AddRange(NavBarItem[] items) { foreach (var i in items) Add(i); }

        public int IndexOf(NavBarItem item)
        {
            for (int i = 0; i < Count; i++) if (this[i].Item == item) return i;
            return -1;
        }

        public void Remove(NavBarItem item) { int i = IndexOf(item); if (i >= 0) RemoveAt(i); }

        /// <summary>Sorts the links by caption (culture-aware, ignoring case).</summary>
        public void SortByCaption()
        {
            var list = new List<NavBarItemLink>(Items);
            list.Sort((a, b) => string.Compare(a.Caption, b.Caption, StringComparison.CurrentCultureIgnoreCase));
            Items.Clear();
            foreach (var l in list) Items.Add(l);
            OnChanged(CollectionChangeAction.Refresh, null);
        }

        protected override void InsertItem(int index, NavBarItemLink item)
        {
            item.Group = group;
            base.InsertItem(index, item);
            OnChanged(CollectionChangeAction.Add, item);
        }

        protected override void RemoveItem(int index)
        {
            var item = this[index];
            base.RemoveItem(index);
            item.Group = null;
            OnChanged(CollectionChangeAction.Remove, item);
        }

        protected override void SetItem(int index, NavBarItemLink item)
        {
            item.Group = group;
            base.SetItem(index, item);
            OnChanged(CollectionChangeAction.Refresh, item);
        }

        protected override void ClearItems()
        {
            foreach (var l in this) l.Group = null;
            base.ClearItems();
            OnChanged(CollectionChangeAction.Refresh, null);
        }

        void OnChanged(CollectionChangeAction action, object element)
        {
            group.NavBar?.InvalidateLists();
            CollectionChanged?.Invoke(this, new CollectionChangeEventArgs(action, element));
        }
    }

    /// <summary>The client area of a group of style ControlContainer.</summary>
    [ToolboxItem(false)]
    public class NavBarGroupControlContainer : Panel
    {
        public NavBarGroupControlContainer() { Visible = false; }
    }

    /// <summary>A captioned group of links (or a control container).</summary>
    [ToolboxItem(false)]
    public class NavBarGroup : Component
    {
        string caption = "";
        bool expanded;

        public NavBarGroup() { ItemLinks = new NavLinkCollection(this); }
        public NavBarGroup(string caption) : this() { this.caption = caption ?? ""; }

        public string Caption { get { return caption; } set { caption = value ?? ""; NavBar?.PerformLayout(); NavBar?.UpdateHeaders(); } }
        public bool Expanded { get { return expanded; } set { expanded = value; if (value && NavBar != null) NavBar.ActiveGroup = this; } }
        public NavBarImage GroupCaptionUseImage { get; set; }
        public NavBarGroupStyle GroupStyle { get; set; }
        public int SmallImageIndex { get; set; } = -1;
        public int LargeImageIndex { get; set; } = -1;
        public string Name { get; set; } = "";
        public string Hint { get; set; } = "";
        public object Tag { get; set; }
        public bool Visible { get; set; } = true;
        public int GroupClientHeight { get; set; }
        public NavBarGroupControlContainer ControlContainer { get; set; }
        public NavLinkCollection ItemLinks { get; }
        public NavBarControl NavBar { get; internal set; }

        public override string ToString() { return caption; }
    }

    public class NavGroupCollection : Collection<NavBarGroup>
    {
        readonly NavBarControl owner;
        internal NavGroupCollection(NavBarControl owner) { this.owner = owner; }

        public NavBarGroup this[string name]
        {
            get { foreach (var g in this) if (g.Name == name || g.Caption == name) return g; return null; }
        }

        public void AddRange(NavBarGroup[] groups) { foreach (var g in groups) Add(g); }

        protected override void InsertItem(int index, NavBarGroup item)
        {
            base.InsertItem(index, item);
            item.NavBar = owner;
            owner.GroupsChanged();
        }

        protected override void RemoveItem(int index)
        {
            this[index].NavBar = null;
            base.RemoveItem(index);
            owner.GroupsChanged();
        }

        protected override void ClearItems()
        {
            foreach (var g in this) g.NavBar = null;
            base.ClearItems();
            owner.GroupsChanged();
        }
    }

    public class NavItemCollection : Collection<NavBarItem>
    {
        readonly NavBarControl owner;
        internal NavItemCollection(NavBarControl owner) { this.owner = owner; }

        public void AddRange(NavBarItem[] items) { foreach (var i in items) Add(i); }

        protected override void InsertItem(int index, NavBarItem item)
        {
            base.InsertItem(index, item);
            item.NavBar = owner;
        }
    }

    public class NavBarHitInfo
    {
        public NavBarGroup Group { get; internal set; }
        public NavBarItemLink Link { get; internal set; }
        public Point HitPoint { get; internal set; }
        public bool InLink { get { return Link != null; } }
        public bool InGroupCaption { get; internal set; }
        public bool InGroup { get { return Group != null; } }
    }

    /// <summary>Navigation pane: group headers; the active group's links (or control) fill the space between.</summary>
    public class NavBarControl : UserControl, ISupportInitialize
    {
        const int HeaderHeight = 26;
        readonly NavGroupCollection groups;
        readonly NavItemCollection items;
        readonly List<Button> headers = new List<Button>();
        readonly ListBox list;
        NavBarGroup activeGroup;
        NavBarItemLink selectedLink;
        int updateCount;
        bool initializing, listDirty, refreshPending;

        public NavBarControl()
        {
            groups = new NavGroupCollection(this);
            items = new NavItemCollection(this);
            list = new ListBox { IntegralHeight = false, BorderStyle = BorderStyle.None, Visible = false };
            list.MouseDown += (s, e) => OnMouseDown(Translate(list, e));
            list.MouseUp += (s, e) => OnMouseUp(Translate(list, e));
            list.MouseMove += (s, e) => OnMouseMove(Translate(list, e));
            list.MouseClick += ListMouseClick;
            list.KeyDown += (s, e) =>
            {
                if (e.KeyCode == Keys.Enter && list.SelectedItem is NavBarItemLink l) ClickLink(l);
            };
            Controls.Add(list);
        }

        public NavGroupCollection Groups { get { return groups; } }
        public NavItemCollection Items { get { return items; } }
        /// <summary>
        /// The image lists are kept but never used, so neither group headers nor links show images,
        /// unlike DevExpress.
        /// </summary>
        public object SmallImages { get; set; }
        public object LargeImages { get; set; }
        public bool AllowSelectedLink { get; set; }
        public SkinExplorerBarViewScrollStyle SkinExplorerBarViewScrollStyle { get; set; }
        /// <summary>
        /// The view is stored and ignored: this stub always shows Button headers with a ListBox
        /// body, whatever registrator is set, while DevExpress changes how the whole control is
        /// painted.
        /// </summary>
        public BaseViewInfoRegistrator View { get; set; }

        public NavBarGroup ActiveGroup
        {
            get { return activeGroup; }
            set
            {
                if (activeGroup == value) return;
                activeGroup = value;
                if (value != null && !value.Expanded) value.Expanded = true;
                foreach (var g in groups) if (g != value && g.Expanded) g.Expanded = false;
                listDirty = true;
                PerformLayout();
            }
        }

        public NavBarItemLink SelectedLink
        {
            get { return selectedLink; }
            set
            {
                selectedLink = value;
                if (value != null && value.Group != null && value.Group != activeGroup) ActiveGroup = value.Group;
                RefreshList();
            }
        }

        public event NavBarLinkEventHandler LinkClicked;

        public void BeginUpdate() { updateCount++; }
        public void EndUpdate() { if (updateCount > 0) updateCount--; if (updateCount == 0) { RefreshList(); PerformLayout(); } }
        public void BeginInit() { initializing = true; }
        public void EndInit() { initializing = false; GroupsChanged(); }

        internal void GroupsChanged()
        {
            if (initializing) return;
            if (activeGroup == null || !groups.Contains(activeGroup))
            {
                activeGroup = null;
                foreach (var g in groups) if (g.Expanded) { activeGroup = g; break; }
                if (activeGroup == null && groups.Count > 0) activeGroup = groups[0];
            }
            UpdateHeaders();
            listDirty = true;
            PerformLayout();
        }

        internal void UpdateHeaders()
        {
            foreach (var h in headers) { Controls.Remove(h); h.Dispose(); }
            headers.Clear();
            foreach (var g in groups)
            {
                var group = g;
                var b = new Button { Text = g.Caption, TextAlign = ContentAlignment.MiddleLeft, FlatStyle = FlatStyle.Flat, Height = HeaderHeight, TabStop = false, Tag = g };
                b.Font = new Font(Font, FontStyle.Bold);
                b.Click += (s, e) => ActiveGroup = group;
                b.MouseDown += (s, e) => OnMouseDown(Translate(b, e));
                headers.Add(b);
                Controls.Add(b);
            }
        }

        /// <summary>Marks the link lists for refresh (done once, after the current work).</summary>
        internal void InvalidateLists()
        {
            listDirty = true;
            if (updateCount > 0 || refreshPending) return;
            if (IsHandleCreated)
            {
                refreshPending = true;
                BeginInvoke((MethodInvoker)(() => { refreshPending = false; RefreshList(); }));
            }
        }

        void RefreshList()
        {
            if (updateCount > 0) return;
            listDirty = false;
            list.BeginUpdate();
            list.Items.Clear();
            if (activeGroup != null && activeGroup.GroupStyle != NavBarGroupStyle.ControlContainer)
                foreach (var l in activeGroup.ItemLinks) if (l.Visible) list.Items.Add(l);
            if (selectedLink != null && AllowSelectedLink) list.SelectedItem = selectedLink;
            list.EndUpdate();
        }

        protected override void OnLayout(LayoutEventArgs e)
        {
            base.OnLayout(e);
            if (headers.Count != groups.Count) UpdateHeaders();
            if (listDirty) RefreshList();
            int width = ClientSize.Width, height = ClientSize.Height;
            int activeIndex = activeGroup == null ? -1 : groups.IndexOf(activeGroup);
            int y = 0;
            for (int i = 0; i <= activeIndex && i < headers.Count; i++) { headers[i].SetBounds(0, y, width, HeaderHeight); y += HeaderHeight; }
            int yBottom = height;
            for (int i = headers.Count - 1; i > activeIndex; i--) { yBottom -= HeaderHeight; headers[i].SetBounds(0, yBottom, width, HeaderHeight); }
            var body = new Rectangle(0, y, width, Math.Max(0, yBottom - y));
            foreach (var g in groups)
                if (g.ControlContainer != null && g != activeGroup) g.ControlContainer.Visible = false;
            if (activeGroup != null && activeGroup.GroupStyle == NavBarGroupStyle.ControlContainer && activeGroup.ControlContainer != null)
            {
                list.Visible = false;
                var cc = activeGroup.ControlContainer;
                if (cc.Parent != this) Controls.Add(cc);
                cc.Bounds = body;
                cc.Visible = true;
            }
            else
            {
                list.Bounds = body;
                list.Visible = activeGroup != null;
            }
        }

        void ListMouseClick(object sender, MouseEventArgs e)
        {
            if (e.Button != MouseButtons.Left) return;
            int index = list.IndexFromPoint(e.Location);
            if (index < 0 || index >= list.Items.Count) return;
            ClickLink((NavBarItemLink)list.Items[index]);
        }

        void ClickLink(NavBarItemLink link)
        {
            if (!link.Enabled) return;
            selectedLink = link;
            var args = new NavBarLinkEventArgs(link);
            LinkClicked?.Invoke(this, args);
            link.Item.RaiseLinkClicked(link);
        }

        MouseEventArgs Translate(Control c, MouseEventArgs e)
        {
            var p = PointToClient(c.PointToScreen(e.Location));
            return new MouseEventArgs(e.Button, e.Clicks, p.X, p.Y, e.Delta);
        }

        /// <summary>What is at a point given in this control's coordinates.</summary>
        public NavBarHitInfo CalcHitInfo(Point pt)
        {
            var info = new NavBarHitInfo { HitPoint = pt };
            foreach (var h in headers)
                if (h.Bounds.Contains(pt)) { info.Group = (NavBarGroup)h.Tag; info.InGroupCaption = true; return info; }
            if (list.Visible && list.Bounds.Contains(pt))
            {
                info.Group = activeGroup;
                int index = list.IndexFromPoint(new Point(pt.X - list.Left, pt.Y - list.Top));
                if (index >= 0 && index < list.Items.Count)
                {
                    info.Link = (NavBarItemLink)list.Items[index];
                    list.SelectedIndex = index;
                    if (AllowSelectedLink) selectedLink = info.Link;
                }
            }
            else if (activeGroup?.ControlContainer != null && activeGroup.ControlContainer.Visible && activeGroup.ControlContainer.Bounds.Contains(pt))
                info.Group = activeGroup;
            return info;
        }
    }
}
