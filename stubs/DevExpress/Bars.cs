// Stand-in for DevExpress.XtraBars (DevExpress WinForms): the bar manager builds the form's MenuStrip,
// ToolStrips and StatusStrip from its bars and their links; items raise ItemClick. Written from the calls
// in DigitalPro.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.LookAndFeel;
using DevExpress.Utils;
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraEditors.Repository;

namespace DevExpress.XtraBars.Ribbon
{
    /// <summary>
    /// Mimics the XtraBars command model with standard WinForms ToolStrip items, where the real
    /// library draws its bars with its own controls. Each Bar, BarSubItem or PopupMenu keeps a
    /// LinksInfo list, and any change to that list rebuilds its BarItemLink objects through
    /// LinkBuilder.Rebuild, which also records each link on its item. LinkBuilder.Fill asks each
    /// link's item for strip items of the requested StripKind and puts a separator before every
    /// BeginGroup link except the first. Every BarItem keeps the strip items it made, and its
    /// property setters call Changed, which refreshes them, moving the refresh onto the strip's
    /// thread when a strip's owner needs it. A click on a strip item goes to OnClick, which raises
    /// ItemPress and ItemClick and passes the click to the Manager; check buttons toggle Down, and
    /// BarEditItem keeps one EditValue in step across all its editors.
    /// </summary>
    [Flags]
    public enum RibbonItemStyles { Default = 0, Large = 1, SmallWithText = 2, SmallWithoutText = 4, All = 7 }
}

namespace DevExpress.XtraBars
{
    public enum BarButtonStyle { Default, Check, DropDown, CheckDropDown }
    [Flags]
    public enum BarCanDockStyle { Floating = 1, Top = 2, Left = 4, Right = 8, Bottom = 16, Standalone = 32, All = 63 }
    public enum BarDockStyle { None, Left, Top, Right, Bottom, Standalone }
    public enum BarItemPaintStyle { Standard, Caption, CaptionInMenu, CaptionGlyph }
    public enum BarItemVisibility { Always, Never, OnlyInCustomizing, OnlyInRuntime }
    [Flags]
    public enum BarLinkUserDefines { None = 0, Caption = 1, Glyph = 2, PaintStyle = 4, Width = 8, KeyTip = 16, UserWidth = 32 }
    public enum BarMdiMenuMergeStyle { Always, WhenChildActivated, OnlyWhenChildMaximized, Never }
    public enum BarStaticItemSize { None, Content, Spring }

    public class ItemClickEventArgs : EventArgs
    {
        public ItemClickEventArgs(BarItem item, BarItemLink link) { Item = item; Link = link; }
        public BarItem Item { get; }
        public BarItemLink Link { get; }
    }

    public delegate void ItemClickEventHandler(object sender, ItemClickEventArgs e);

    public class BarCustomDrawEventArgs : EventArgs
    {
        public BarCustomDrawEventArgs(Graphics graphics, Rectangle bounds) { Graphics = graphics; Bounds = bounds; }
        public Graphics Graphics { get; }
        public Rectangle Bounds { get; }
        public bool Handled { get; set; }
    }

    public delegate void BarCustomDrawEventHandler(object sender, BarCustomDrawEventArgs e);

    public class BarManagerCategory
    {
        public BarManagerCategory() : this("", Guid.NewGuid()) { }
        public BarManagerCategory(string name) : this(name, Guid.NewGuid()) { }
        public BarManagerCategory(string name, Guid guid) { Name = name; Guid = guid; }
        public string Name { get; set; }
        public Guid Guid { get; set; }
        public override string ToString() { return Name; }
    }

    public class BarManagerCategoryCollection : Collection<BarManagerCategory>
    {
        public void AddRange(BarManagerCategory[] categories) { foreach (var c in categories) Add(c); }
    }

    public class BarShortcut
    {
        public static readonly BarShortcut Empty = new BarShortcut(Keys.None);
        public BarShortcut() : this(Keys.None) { }
        public BarShortcut(Keys key) { Key = key; }
        public Keys Key { get; }
        public bool IsExist { get { return Key != Keys.None; } }
        public override string ToString() { return IsExist ? new KeysConverter().ConvertToString(Key) : ""; }
    }

    /// <summary>String list of a BarListItem.</summary>
    public class Strings : Collection<string>
    {
        public event EventHandler Changed;

        public void AddRange(object[] items) { foreach (var o in items) base.InsertItem(Count, o == null ? "" : o.ToString()); OnChanged(); }

        protected override void InsertItem(int index, string item) { base.InsertItem(index, item); OnChanged(); }
        protected override void RemoveItem(int index) { base.RemoveItem(index); OnChanged(); }
        protected override void SetItem(int index, string item) { base.SetItem(index, item); OnChanged(); }
        protected override void ClearItems() { base.ClearItems(); OnChanged(); }

        void OnChanged() { Changed?.Invoke(this, EventArgs.Empty); }
    }

    /// <summary>How a link of an item is placed in a bar, menu or popup (designer form).</summary>
    public class LinkPersistInfo
    {
        public LinkPersistInfo(BarItem item) : this(item, false) { }
        public LinkPersistInfo(BarItem item, bool beginGroup) { Item = item; BeginGroup = beginGroup; Visible = true; }

        public LinkPersistInfo(BarLinkUserDefines userDefine, BarItem item, BarItemPaintStyle paintStyle) : this(item, false)
        {
            UserDefine = userDefine; PaintStyle = paintStyle;
        }

        public LinkPersistInfo(BarLinkUserDefines userDefine, BarItem item, string caption, bool beginGroup, bool mostRecentlyUsed, bool visible, int width)
            : this(item, beginGroup)
        {
            UserDefine = userDefine; Caption = caption; MostRecentlyUsed = mostRecentlyUsed; Visible = visible; Width = width;
        }

        public LinkPersistInfo(BarLinkUserDefines userDefine, BarItem item, string caption, bool beginGroup, bool mostRecentlyUsed, bool visible, int width, Image glyph, BarItemPaintStyle paintStyle)
            : this(userDefine, item, caption, beginGroup, mostRecentlyUsed, visible, width)
        {
            Glyph = glyph; PaintStyle = paintStyle;
        }

        public LinkPersistInfo(BarLinkUserDefines userDefine, bool visible, BarItem item, bool beginGroup) : this(item, beginGroup)
        {
            UserDefine = userDefine; Visible = visible;
        }

        public BarItem Item { get; set; }
        public bool BeginGroup { get; set; }
        public bool Visible { get; set; }
        public bool MostRecentlyUsed { get; set; } = true;
        public BarLinkUserDefines UserDefine { get; set; }
        public string Caption { get; set; } = "";
        public int Width { get; set; }
        public Image Glyph { get; set; }
        public BarItemPaintStyle PaintStyle { get; set; }
    }

    public class LinksInfo : Collection<LinkPersistInfo>
    {
        public event EventHandler Changed;

        public void AddRange(LinkPersistInfo[] links) { foreach (var l in links) base.InsertItem(Count, l); OnChanged(); }

        protected override void InsertItem(int index, LinkPersistInfo item) { base.InsertItem(index, item); OnChanged(); }
        protected override void RemoveItem(int index) { base.RemoveItem(index); OnChanged(); }
        protected override void SetItem(int index, LinkPersistInfo item) { base.SetItem(index, item); OnChanged(); }
        protected override void ClearItems() { base.ClearItems(); OnChanged(); }

        void OnChanged() { Changed?.Invoke(this, EventArgs.Empty); }
    }

    /// <summary>One appearance of an item inside a bar, sub-menu or popup menu.</summary>
    public class BarItemLink
    {
        internal BarItemLink(BarItem item, LinkPersistInfo info)
        {
            Item = item;
            if (info != null)
            {
                BeginGroup = info.BeginGroup;
                Visible = info.Visible;
                if ((info.UserDefine & BarLinkUserDefines.Caption) != 0 || !string.IsNullOrEmpty(info.Caption)) UserCaption = info.Caption;
                if ((info.UserDefine & BarLinkUserDefines.PaintStyle) != 0) UserPaintStyle = info.PaintStyle;
                if ((info.UserDefine & BarLinkUserDefines.Width) != 0 && info.Width > 0) UserWidth = info.Width;
                if (info.Glyph != null) UserGlyph = info.Glyph;
            }
        }

        public BarItem Item { get; }
        public bool BeginGroup { get; set; }
        public bool Visible { get; set; } = true;
        public string UserCaption { get; set; }
        public BarItemPaintStyle? UserPaintStyle { get; set; }
        public int UserWidth { get; set; }
        public Image UserGlyph { get; set; }
        public string Caption { get { return string.IsNullOrEmpty(UserCaption) ? Item.Caption : UserCaption; } set { UserCaption = value; } }
        public BarItemPaintStyle PaintStyle { get { return UserPaintStyle ?? Item.PaintStyle; } }
        public Image Glyph { get { return UserGlyph ?? Item.GetGlyph(); } }
        public object Data { get; set; }
    }

    public class BarItemLinkCollection : ReadOnlyCollection<BarItemLink>
    {
        public BarItemLinkCollection() : base(new List<BarItemLink>()) { }
        internal void AddLink(BarItemLink link) { Items.Add(link); }
        internal void RemoveLink(BarItemLink link) { Items.Remove(link); }
        internal void ClearLinks() { Items.Clear(); }
    }

    /// <summary>Something that holds links: a bar, a sub-menu or a popup menu.</summary>
    public interface IBarLinksContainer
    {
        LinksInfo LinksPersistInfo { get; }
        BarItemLinkCollection ItemLinks { get; }
        BarManager Manager { get; }
    }

    internal static class LinkBuilder
    {
        /// <summary>Rebuilds a container's ItemLinks from its LinksPersistInfo.</summary>
        public static void Rebuild(LinksInfo infos, BarItemLinkCollection links)
        {
            foreach (var l in links) l.Item.Links.RemoveLink(l);
            links.ClearLinks();
            foreach (var info in infos)
            {
                if (info.Item == null) continue;
                var link = new BarItemLink(info.Item, info);
                links.AddLink(link);
                info.Item.Links.AddLink(link);
            }
        }

        /// <summary>Fills a ToolStripItemCollection with the items of a list of links.</summary>
        public static void Fill(ToolStripItemCollection target, IEnumerable<BarItemLink> links, StripKind kind)
        {
            bool first = true;
            foreach (var link in links)
            {
                var strips = link.Item.CreateStripItems(link, kind);
                if (strips.Count == 0) continue;
                if (link.BeginGroup && !first)
                {
                    var sep = new ToolStripSeparator();
                    sep.Tag = link;
                    sep.Visible = link.Item.IsShown(link);
                    link.Item.RegisterSeparator(sep);
                    target.Add(sep);
                }
                foreach (var s in strips) target.Add(s);
                first = false;
            }
        }
    }

    public enum StripKind { MainMenu, Menu, Toolbar, StatusBar }

    internal static class ImageHelper
    {
        static readonly System.Runtime.CompilerServices.ConditionalWeakTable<Image, object> blank = new System.Runtime.CompilerServices.ConditionalWeakTable<Image, object>();

        /// <summary>True for a missing image or a placeholder of one colour (or fully transparent).</summary>
        public static bool IsBlank(Image img)
        {
            if (img == null) return true;
            object cached;
            if (blank.TryGetValue(img, out cached)) return (bool)cached;
            bool result = true;
            try
            {
                var bmp = img as Bitmap;
                if (bmp != null && bmp.Width * bmp.Height > 4)
                {
                    Color first = bmp.GetPixel(0, 0);
                    int stepX = Math.Max(1, bmp.Width / 8), stepY = Math.Max(1, bmp.Height / 8);
                    for (int y = 0; y < bmp.Height && result; y += stepY)
                        for (int x = 0; x < bmp.Width; x += stepX)
                        {
                            var c = bmp.GetPixel(x, y);
                            if (c.A != 0 && c.ToArgb() != first.ToArgb()) { result = false; break; }
                        }
                }
                else if (bmp == null) result = false;
            }
            catch (Exception) { result = false; }
            blank.Add(img, result);
            return result;
        }
    }

    /// <summary>Base of every command item.</summary>
    [ToolboxItem(false)]
    public class BarItem : Component
    {
        readonly List<ToolStripItem> strips = new List<ToolStripItem>();
        readonly List<ToolStripItem> separators = new List<ToolStripItem>();
        readonly BarItemLinkCollection links = new BarItemLinkCollection();
        string caption = "", hint = "";
        bool enabled = true;
        BarItemVisibility visibility;
        Image glyph, largeGlyph;
        int imageIndex = -1, largeImageIndex = -1;
        BarShortcut shortcut = BarShortcut.Empty;
        BarItemPaintStyle paintStyle;

        public BarItem() { }

        public string Caption { get { return caption; } set { caption = value ?? ""; Changed(); } }
        public string Hint { get { return hint; } set { hint = value ?? ""; Changed(); } }
        public string Description { get; set; } = "";
        public object Tag { get; set; }
        public string Name { get; set; } = "";
        public int Id { get; set; }
        public Guid CategoryGuid { get; set; }
        public bool Enabled { get { return enabled; } set { enabled = value; Changed(); } }
        public BarItemVisibility Visibility { get { return visibility; } set { visibility = value; Changed(); } }
        public Image Glyph { get { return glyph; } set { glyph = value; Changed(); } }
        public Image LargeGlyph { get { return largeGlyph; } set { largeGlyph = value; Changed(); } }
        public int ImageIndex { get { return imageIndex; } set { imageIndex = value; Changed(); } }
        public int LargeImageIndex { get { return largeImageIndex; } set { largeImageIndex = value; Changed(); } }
        public BarItemPaintStyle PaintStyle { get { return paintStyle; } set { paintStyle = value; Changed(); } }
        public BarShortcut ItemShortcut { get { return shortcut; } set { shortcut = value ?? BarShortcut.Empty; Changed(); } }
        public BorderStyles Border { get; set; }
        public SuperToolTip SuperTip { get; set; }
        public int Width { get; set; }
        public BarManager Manager { get; set; }
        public BarItemLinkCollection Links { get { return links; } }

        public event ItemClickEventHandler ItemClick;
        public event ItemClickEventHandler ItemPress;

        /// <summary>Acts as a click on the item (first link, if any).</summary>
        public void PerformClick() { OnClick(links.Count > 0 ? links[0] : null); }

        protected internal virtual void OnClick(BarItemLink link)
        {
            if (!enabled) return;
            var e = new ItemClickEventArgs(this, link);
            ItemPress?.Invoke(this, e);
            ItemClick?.Invoke(this, e);
            Manager?.RaiseItemClick(e);
        }

        protected void RaiseItemPress(BarItemLink link) { ItemPress?.Invoke(this, new ItemClickEventArgs(this, link)); }
        protected void RaiseItemClick(BarItemLink link)
        {
            var e = new ItemClickEventArgs(this, link);
            ItemClick?.Invoke(this, e);
            Manager?.RaiseItemClick(e);
        }

        internal Image GetGlyph()
        {
            if (glyph != null) return glyph;
            return Manager?.GetImage(Manager.Images, imageIndex);
        }

        internal Image GetLargeGlyph()
        {
            if (largeGlyph != null) return largeGlyph;
            var img = Manager?.GetImage(Manager.LargeImages, largeImageIndex);
            return img ?? GetGlyph();
        }

        internal bool IsShown(BarItemLink link)
        {
            return link.Visible && (visibility == BarItemVisibility.Always || visibility == BarItemVisibility.OnlyInRuntime);
        }

        /// <summary>Makes the strip items that show one link.</summary>
        protected internal virtual List<ToolStripItem> CreateStripItems(BarItemLink link, StripKind kind)
        {
            // in a drop-down a menu entry; on a bar (the main menu bar too) a button
            ToolStripItem item;
            if (kind == StripKind.Menu) item = new ToolStripMenuItem();
            else item = new ToolStripButton();
            item.Click += (s, e) => OnClick(link);
            return new List<ToolStripItem> { Register(item, link) };
        }

        protected ToolStripItem Register(ToolStripItem item, BarItemLink link)
        {
            item.Tag = link;
            strips.Add(item);
            item.Disposed += (s, e) => strips.Remove(item);
            UpdateStripItem(item, link);
            return item;
        }

        internal void RegisterSeparator(ToolStripItem sep)
        {
            separators.Add(sep);
            sep.Disposed += (s, e) => separators.Remove(sep);
        }

        /// <summary>Brings a strip item up to date with the item's state.</summary>
        protected internal virtual void UpdateStripItem(ToolStripItem s, BarItemLink link)
        {
            s.Enabled = enabled;
            s.Visible = IsShown(link);
            Image img = this is BarLargeButtonItem && !(s is ToolStripMenuItem) ? GetLargeGlyph() : link.Glyph;
            if (ImageHelper.IsBlank(img)) img = null;
            s.Image = img;
            string text = link.Caption;
            // a toolbar button without caption or usable image shows its hint (or name) instead
            if (string.IsNullOrEmpty(text) && img == null && !(s is ToolStripMenuItem))
                text = !string.IsNullOrEmpty(hint) && hint.Length <= 24 ? hint : Name;
            s.Text = text;
            s.ToolTipText = string.IsNullOrEmpty(hint) ? null : hint;
            if (s is ToolStripMenuItem mi)
            {
                if (shortcut.IsExist) mi.ShortcutKeyDisplayString = shortcut.ToString();
                if (!(s.Owner is MenuStrip)) mi.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText;
                else mi.DisplayStyle = ToolStripItemDisplayStyle.Text;
            }
            else if (s is ToolStripButton || s is ToolStripDropDownButton || s is ToolStripSplitButton)
            {
                var ps = link.PaintStyle;
                if (img == null || ps == BarItemPaintStyle.Caption) s.DisplayStyle = ToolStripItemDisplayStyle.Text;
                else if (ps == BarItemPaintStyle.CaptionGlyph) s.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText;
                else s.DisplayStyle = ToolStripItemDisplayStyle.Image;
            }
        }

        /// <summary>Called when a property changes: refreshes every strip item showing this item.</summary>
        protected void Changed()
        {
            // a change made on a worker thread is shown on the strips' own thread
            foreach (var s in strips.ToArray())
            {
                var owner = s.Owner;
                if (owner != null && owner.IsHandleCreated && owner.InvokeRequired)
                {
                    owner.BeginInvoke((MethodInvoker)UpdateStrips);
                    return;
                }
            }
            UpdateStrips();
        }

        void UpdateStrips()
        {
            foreach (var s in strips.ToArray())
            {
                if (s.IsDisposed) { strips.Remove(s); continue; }
                UpdateStripItem(s, s.Tag as BarItemLink ?? new BarItemLink(this, null));
            }
            foreach (var sep in separators.ToArray())
                if (sep.Tag is BarItemLink l) sep.Visible = IsShown(l);
        }

        protected IEnumerable<ToolStripItem> StripItems { get { return strips.ToArray(); } }

        protected override void Dispose(bool disposing)
        {
            if (disposing) foreach (var s in strips.ToArray()) s.Dispose();
            base.Dispose(disposing);
        }
    }

    /// <summary>A push button; with ButtonStyle Check it toggles Down (exclusive within a GroupIndex).</summary>
    public class BarButtonItem : BarItem
    {
        bool down;
        BarButtonStyle buttonStyle;

        public BarButtonItem() { }
        public BarButtonItem(BarManager manager, string caption) { Caption = caption; manager?.Items.Add(this); }

        public BarButtonStyle ButtonStyle { get { return buttonStyle; } set { buttonStyle = value; Changed(); } }
        public int GroupIndex { get; set; }
        public bool AllowAllUp { get; set; }

        bool IsCheck { get { return buttonStyle == BarButtonStyle.Check || buttonStyle == BarButtonStyle.CheckDropDown; } }

        public bool Down
        {
            get { return down; }
            set
            {
                if (down == value) return;
                down = value;
                if (down && GroupIndex != 0 && Manager != null)
                {
                    foreach (var other in Manager.Items)
                        if (other is BarButtonItem b && b != this && b.GroupIndex == GroupIndex && b.down) b.Down = false;
                }
                Changed();
                DownChanged?.Invoke(this, new ItemClickEventArgs(this, Links.Count > 0 ? Links[0] : null));
            }
        }

        public event ItemClickEventHandler DownChanged;

        protected internal override void OnClick(BarItemLink link)
        {
            if (!Enabled) return;
            RaiseItemPress(link);
            if (IsCheck)
            {
                if (!down) Down = true;
                else if (GroupIndex == 0 || AllowAllUp) Down = false;
            }
            RaiseItemClick(link);
        }

        protected internal override void UpdateStripItem(ToolStripItem s, BarItemLink link)
        {
            base.UpdateStripItem(s, link);
            if (s is ToolStripMenuItem mi) mi.Checked = IsCheck && down;
            else if (s is ToolStripButton b) { b.CheckOnClick = false; b.Checked = IsCheck && down; }
        }
    }

    /// <summary>A large toolbar button (image above caption).</summary>
    public class BarLargeButtonItem : BarButtonItem
    {
        bool showCaptionOnBar = true;

        public BarLargeButtonItem() { }
        public BarLargeButtonItem(BarManager manager, string caption) : base(manager, caption) { }

        public bool ShowCaptionOnBar { get { return showCaptionOnBar; } set { showCaptionOnBar = value; Changed(); } }

        protected internal override void UpdateStripItem(ToolStripItem s, BarItemLink link)
        {
            base.UpdateStripItem(s, link);
            if (s is ToolStripMenuItem) return;
            if (s.Image == null) { s.DisplayStyle = ToolStripItemDisplayStyle.Text; return; }
            s.DisplayStyle = showCaptionOnBar ? ToolStripItemDisplayStyle.ImageAndText : ToolStripItemDisplayStyle.Image;
            s.TextImageRelation = TextImageRelation.ImageAboveText;
            s.ImageScaling = ToolStripItemImageScaling.None;
        }
    }

    /// <summary>Text shown in a bar (status texts).</summary>
    public class BarStaticItem : BarItem
    {
        BarStaticItemSize autoSize = BarStaticItemSize.Content;
        StringAlignment textAlignment = StringAlignment.Near;
        int width;

        public BarStaticItemSize AutoSize { get { return autoSize; } set { autoSize = value; Changed(); } }
        public StringAlignment TextAlignment { get { return textAlignment; } set { textAlignment = value; Changed(); } }
        public new int Width { get { return width; } set { width = value; Changed(); } }
        public int Height { get; set; }
        public int LeftIndent { get; set; }
        public int RightIndent { get; set; }

        protected internal override List<ToolStripItem> CreateStripItems(BarItemLink link, StripKind kind)
        {
            ToolStripItem item;
            if (kind == StripKind.StatusBar) item = new ToolStripStatusLabel();
            else if (kind == StripKind.Menu) item = new ToolStripMenuItem();
            else item = new ToolStripLabel();
            item.Click += (s, e) => OnClick(link);
            return new List<ToolStripItem> { Register(item, link) };
        }

        protected internal override void UpdateStripItem(ToolStripItem s, BarItemLink link)
        {
            base.UpdateStripItem(s, link);
            if (s is ToolStripMenuItem) return;
            s.DisplayStyle = s.Image != null && link.PaintStyle == BarItemPaintStyle.CaptionGlyph ? ToolStripItemDisplayStyle.ImageAndText : ToolStripItemDisplayStyle.Text;
            s.TextAlign = textAlignment == StringAlignment.Center ? ContentAlignment.MiddleCenter
                : textAlignment == StringAlignment.Far ? ContentAlignment.MiddleRight : ContentAlignment.MiddleLeft;
            s.Padding = new Padding(LeftIndent, 0, RightIndent, 0);
            var sl = s as ToolStripStatusLabel;
            if (sl != null) sl.Spring = autoSize == BarStaticItemSize.Spring;
            if (autoSize == BarStaticItemSize.None && width > 0) { s.AutoSize = false; s.Width = width; }
            else if (sl == null || !sl.Spring) s.AutoSize = true;
        }
    }

    /// <summary>A list of strings shown as menu entries; a click sets ItemIndex and raises ItemClick.</summary>
    public class BarListItem : BarItem
    {
        readonly Strings strings = new Strings();
        readonly BarItemLinkCollection itemLinks = new BarItemLinkCollection();

        public BarListItem()
        {
            strings.Changed += (s, e) => { RebuildLinks(); Changed(); };
        }

        public Strings Strings { get { return strings; } }
        public int ItemIndex { get; set; } = -1;
        public bool ShowNumbers { get; set; }
        public BarItemLinkCollection ItemLinks { get { return itemLinks; } }
        public BarMenuAppearance MenuAppearance { get; } = new BarMenuAppearance();

        void RebuildLinks()
        {
            itemLinks.ClearLinks();
            for (int i = 0; i < strings.Count; i++) itemLinks.AddLink(new BarItemLink(this, null) { UserCaption = strings[i], Data = i });
        }

        protected internal override List<ToolStripItem> CreateStripItems(BarItemLink link, StripKind kind)
        {
            if (kind == StripKind.Menu) return CreateEntries(link);
            var dd = kind == StripKind.MainMenu ? (ToolStripDropDownItem)new ToolStripMenuItem() : new ToolStripDropDownButton();
            dd.DropDownOpening += (s, e) => { ClearDropDown(dd); foreach (var x in CreateEntries(link)) dd.DropDownItems.Add(x); };
            foreach (var x in CreateEntries(link)) dd.DropDownItems.Add(x);
            return new List<ToolStripItem> { Register(dd, link) };
        }

        static void ClearDropDown(ToolStripDropDownItem dd)
        {
            var old = new List<ToolStripItem>();
            foreach (ToolStripItem i in dd.DropDownItems) old.Add(i);
            dd.DropDownItems.Clear();
            foreach (var i in old) i.Dispose();
        }

        List<ToolStripItem> CreateEntries(BarItemLink link)
        {
            var list = new List<ToolStripItem>();
            if (strings.Count == 0)
            {
                // an empty list still offers its caption, which reports ItemIndex -1
                var empty = new ToolStripMenuItem(link.Caption) { Enabled = Enabled, Visible = IsShown(link) };
                empty.Click += (s, e) => { ItemIndex = -1; OnClick(link); };
                list.Add(empty);
                return list;
            }
            for (int i = 0; i < strings.Count; i++)
            {
                int index = i;
                string text = ShowNumbers ? "&" + (i + 1) + " " + strings[i] : strings[i];
                var mi = new ToolStripMenuItem(text) { Enabled = Enabled, Visible = IsShown(link) };
                mi.Click += (s, e) => { ItemIndex = index; OnClick(link); };
                list.Add(mi);
            }
            return list;
        }

        protected internal override void UpdateStripItem(ToolStripItem s, BarItemLink link)
        {
            base.UpdateStripItem(s, link);
        }
    }

    public class BarMenuAppearance
    {
        public AppearanceObject Menu { get; } = new AppearanceObject();
        public AppearanceObject MenuBar { get; } = new AppearanceObject();
        public AppearanceObject MenuCaption { get; } = new AppearanceObject();
    }

    /// <summary>A sub-menu holding links to other items.</summary>
    public class BarSubItem : BarItem, IBarLinksContainer
    {
        readonly LinksInfo linksPersistInfo = new LinksInfo();
        readonly BarItemLinkCollection itemLinks = new BarItemLinkCollection();

        public BarSubItem()
        {
            linksPersistInfo.Changed += (s, e) => LinkBuilder.Rebuild(linksPersistInfo, itemLinks);
        }

        public LinksInfo LinksPersistInfo { get { return linksPersistInfo; } }
        public BarItemLinkCollection ItemLinks { get { return itemLinks; } }
        public int MenuBarWidth { get; set; }
        public BarMenuAppearance MenuAppearance { get; } = new BarMenuAppearance();

        public event BarCustomDrawEventHandler PaintMenuBar;
        public event EventHandler Popup;

        protected internal override List<ToolStripItem> CreateStripItems(BarItemLink link, StripKind kind)
        {
            ToolStripDropDownItem dd = kind == StripKind.Menu || kind == StripKind.MainMenu ? (ToolStripDropDownItem)new ToolStripMenuItem() : new ToolStripDropDownButton();
            LinkBuilder.Fill(dd.DropDownItems, itemLinks, StripKind.Menu);
            dd.DropDownOpening += (s, e) =>
            {
                Popup?.Invoke(this, EventArgs.Empty);
                var old = new List<ToolStripItem>();
                foreach (ToolStripItem i in dd.DropDownItems) old.Add(i);
                dd.DropDownItems.Clear();
                foreach (var i in old) i.Dispose();
                LinkBuilder.Fill(dd.DropDownItems, itemLinks, StripKind.Menu);
                if (dd.DropDownItems.Count == 0) dd.DropDownItems.Add(new ToolStripMenuItem("(empty)") { Enabled = false });
            };
            // opening a sub-menu also reports a click on it
            dd.Click += (s, e) => OnClick(link);
            if (dd.DropDownItems.Count == 0) dd.DropDownItems.Add(new ToolStripMenuItem("(empty)") { Enabled = false });
            return new List<ToolStripItem> { Register(dd, link) };
        }

        internal void RaisePaintMenuBar(BarCustomDrawEventArgs e) { PaintMenuBar?.Invoke(this, e); }
    }

    /// <summary>An item hosting an editor (Edit) in a bar; EditValue is shared by all its editors.</summary>
    public class BarEditItem : BarItem
    {
        RepositoryItem edit;
        object editValue;
        readonly List<Control> editors = new List<Control>();
        bool syncing;

        public RepositoryItem Edit { get { return edit; } set { edit = value; Changed(); } }
        public new int Width { get; set; } = 100;
        public bool AutoFillWidth { get; set; }
        public bool AutoHideEdit { get; set; } = true;
        public bool CanOpenEdit { get; set; } = true;
        public Ribbon.RibbonItemStyles RibbonStyle { get; set; }

        public object EditValue
        {
            get { return editValue; }
            set
            {
                if (Equals(editValue, value)) return;
                editValue = value;
                PushValue(null);
                EditValueChanged?.Invoke(this, EventArgs.Empty);
            }
        }

        public event EventHandler EditValueChanged;

        void PushValue(Control except)
        {
            syncing = true;
            try
            {
                foreach (var c in editors)
                    if (c != except && c is IBaseEdit be && !c.IsDisposed) be.EditValue = editValue;
            }
            finally { syncing = false; }
        }

        protected internal override List<ToolStripItem> CreateStripItems(BarItemLink link, StripKind kind)
        {
            var list = new List<ToolStripItem>();
            if (edit == null) return base.CreateStripItems(link, kind);
            var ps = link.PaintStyle;
            if (!string.IsNullOrEmpty(link.Caption) && (ps == BarItemPaintStyle.Caption || ps == BarItemPaintStyle.CaptionGlyph || kind == StripKind.Menu))
                list.Add(new ToolStripLabel(link.Caption.Replace("&", "")) { Visible = IsShown(link) });
            var editor = edit.CreateEditor();
            int w = link.UserWidth > 0 ? link.UserWidth : Width;
            editor.Width = Math.Max(20, w);
            editors.Add(editor);
            editor.Disposed += (s, e) => editors.Remove(editor);
            if (editor is IBaseEdit be)
            {
                be.EditValue = editValue;
                be.EditValueChanged += (s, e) =>
                {
                    if (syncing) return;
                    editValue = be.EditValue;
                    PushValue(editor);
                    EditValueChanged?.Invoke(this, EventArgs.Empty);
                };
            }
            if (editor is ButtonEdit bed) bed.ShowButtons = false;
            var host = new EditorHost(editor, editor.Width, editor is MemoEdit ? editor.Height : 21, AutoFillWidth && kind != StripKind.Menu);
            list.Add(Register(host, link));
            // the editor's own buttons (other than the drop-down arrow) become strip buttons
            if (edit is RepositoryItemButtonEdit rb && !(edit is RepositoryItemColorEdit) && !(edit is RepositoryItemImageEdit))
            {
                foreach (var b in rb.Buttons)
                {
                    if (!b.Visible || b.Kind == ButtonPredefines.Combo || b.Kind == ButtonPredefines.DropDown) continue;
                    var eb = b;
                    var sb = new ToolStripButton(b.DisplayText) { ToolTipText = b.ToolTip, Enabled = b.Enabled, Image = b.Image, DisplayStyle = ToolStripItemDisplayStyle.Text };
                    sb.Visible = IsShown(link);
                    sb.Click += (s, e) =>
                    {
                        (editor as LookUpEdit)?.AcceptText();
                        rb.RaiseButtonClick(editor, new ButtonPressedEventArgs(eb));
                    };
                    list.Add(sb);
                }
            }
            return list;
        }

        protected internal override void UpdateStripItem(ToolStripItem s, BarItemLink link)
        {
            s.ToolTipText = Hint;
            s.Enabled = Enabled;
            s.Visible = IsShown(link);
        }

        /// <summary>Hosts an editor in a strip at a fixed size.</summary>
        sealed class EditorHost : ToolStripControlHost
        {
            readonly Size size;
            readonly bool autoFill;

            public EditorHost(Control editor, int width, int height, bool autoFill) : base(editor)
            {
                size = new Size(width, height);
                this.autoFill = autoFill;
                AutoSize = false;
                Size = size;
            }

            /// <summary>Fixed size; an auto-fill editor takes the room the other items leave (up to its width).</summary>
            public override Size GetPreferredSize(Size constrainingSize)
            {
                if (!autoFill || Owner == null) return size;
                int used = 0;
                foreach (ToolStripItem i in Owner.Items)
                    if (i != this && i.Available && !(i is EditorHost)) used += i.GetPreferredSize(Size.Empty).Width + i.Margin.Horizontal;
                    else if (i != this && i.Available) used += i.Width + i.Margin.Horizontal;
                int room = Owner.DisplayRectangle.Width - used - Margin.Horizontal - 4;
                return new Size(Math.Max(60, Math.Min(size.Width, room)), size.Height);
            }
        }

        /// <summary>The editor controls currently shown for this item.</summary>
        public IEnumerable<Control> Editors { get { return editors.ToArray(); } }
    }

    public class BarOptions
    {
        public bool AllowQuickCustomization { get; set; } = true;
        public bool AllowRename { get; set; }
        public bool DisableClose { get; set; }
        public bool DisableCustomization { get; set; }
        public bool DrawDragBorder { get; set; } = true;
        public bool DrawSizeGrip { get; set; }
        public bool MultiLine { get; set; }
        public bool RotateWhenVertical { get; set; } = true;
        public bool UseWholeRow { get; set; }
    }

    /// <summary>A toolbar, the main menu or the status bar.</summary>
    public class Bar : IBarLinksContainer
    {
        readonly LinksInfo linksPersistInfo = new LinksInfo();
        readonly BarItemLinkCollection itemLinks = new BarItemLinkCollection();
        readonly AppearanceObject appearance = new AppearanceObject();
        bool visible = true;
        string text = "";
        internal ToolStrip Strip;

        public Bar() : this(null, "") { }
        public Bar(BarManager manager) : this(manager, "") { }
        public Bar(BarManager manager, string name)
        {
            BarName = name;
            linksPersistInfo.Changed += (s, e) => { LinkBuilder.Rebuild(linksPersistInfo, itemLinks); Manager?.RebuildBar(this); };
            appearance.Changed += (s, e) => ApplyAppearance();
            manager?.Bars.Add(this);
        }

        public string BarName { get; set; }
        public string Text { get { return text; } set { text = value ?? ""; if (Strip != null) Strip.Text = text; } }
        public BarDockStyle DockStyle { get; set; } = BarDockStyle.Top;
        public BarCanDockStyle CanDockStyle { get; set; } = BarCanDockStyle.All;
        public int DockCol { get; set; }
        public int DockRow { get; set; }
        public int Offset { get; set; }
        public Point FloatLocation { get; set; }
        public Size FloatSize { get; set; }
        public int BarItemHorzIndent { get; set; }
        public BarOptions OptionsBar { get; } = new BarOptions();
        public AppearanceObject Appearance { get { return appearance; } }
        public LinksInfo LinksPersistInfo { get { return linksPersistInfo; } }
        public BarItemLinkCollection ItemLinks { get { return itemLinks; } }
        public BarManager Manager
        {
            get { return manager; }
            set
            {
                if (manager == value) return;
                manager?.Bars.Remove(this);
                manager = value;
                if (value != null && !value.Bars.Contains(this)) value.Bars.Add(this);
            }
        }

        internal BarManager manager;

        public bool Visible
        {
            get { return visible; }
            set { visible = value; if (Strip != null) { Strip.Visible = value; Strip.Parent?.PerformLayout(); } }
        }

        public void BeginUpdate() { Strip?.SuspendLayout(); }
        public void EndUpdate() { Strip?.ResumeLayout(true); }

        internal void ApplyAppearance()
        {
            if (Strip == null) return;
            if (!appearance.BackColor.IsEmpty) try { Strip.BackColor = appearance.BackColor; } catch (ArgumentException) { }
            if (!appearance.ForeColor.IsEmpty) Strip.ForeColor = appearance.ForeColor;
            if (appearance.Font != null) Strip.Font = appearance.Font;
        }

        public override string ToString() { return string.IsNullOrEmpty(text) ? BarName : text; }
    }

    public class Bars : Collection<Bar>
    {
        readonly BarManager owner;
        internal Bars(BarManager owner) { this.owner = owner; }

        public Bar this[string barName]
        {
            get { foreach (var b in this) if (b.BarName == barName) return b; return null; }
        }

        public void AddRange(Bar[] bars) { foreach (var b in bars) Add(b); }

        protected override void InsertItem(int index, Bar item)
        {
            base.InsertItem(index, item);
            item.manager = owner;
            owner.BarAdded(item);
        }
    }

    public class BarItems : Collection<BarItem>
    {
        readonly BarManager owner;
        internal BarItems(BarManager owner) { this.owner = owner; }

        public BarItem this[string name]
        {
            get { foreach (var b in this) if (b.Name == name) return b; return null; }
        }

        public void AddRange(BarItem[] items) { foreach (var i in items) Add(i); }

        protected override void InsertItem(int index, BarItem item)
        {
            base.InsertItem(index, item);
            item.Manager = owner;
        }
    }

    public class BarDockControls : Collection<BarDockControl>
    {
        readonly BarManager owner;
        internal BarDockControls(BarManager owner) { this.owner = owner; }

        protected override void InsertItem(int index, BarDockControl item)
        {
            base.InsertItem(index, item);
            item.Manager = owner;
        }
    }

    /// <summary>The strip of the form's edge that holds bars (top, bottom, left or right).</summary>
    [ToolboxItem(false)]
    public class BarDockControl : Panel
    {
        readonly AppearanceObject appearance = new AppearanceObject();

        public BarDockControl()
        {
            Size = new Size(0, 0);
            TabStop = false;
            CausesValidation = false;
        }

        public AppearanceObject Appearance { get { return appearance; } }
        public BarManager Manager { get; internal set; }
        internal BarDockStyle BarDock { get; set; }

        /// <summary>Sizes itself to the strips it holds.</summary>
        protected override void OnLayout(LayoutEventArgs levent)
        {
            base.OnLayout(levent);
            int size = 0;
            bool vertical = BarDock == BarDockStyle.Left || BarDock == BarDockStyle.Right;
            foreach (Control c in Controls)
            {
                if (!c.Visible) continue;
                if (c is ToolStrip ts && !vertical)
                {
                    // a strip is as high as its tallest item (times the rows a wrapping menu needs)
                    int h = 0, rowWidth = 0, rows = 1, avail = Math.Max(1, ts.Width - ts.Padding.Horizontal);
                    foreach (ToolStripItem i in ts.Items)
                    {
                        if (!i.Available) continue;
                        var p = i.GetPreferredSize(Size.Empty);
                        h = Math.Max(h, p.Height + i.Margin.Vertical);
                        int w = p.Width + i.Margin.Horizontal;
                        if (ts.LayoutStyle == ToolStripLayoutStyle.Flow && rowWidth > 0 && rowWidth + w > avail) { rows++; rowWidth = 0; }
                        rowWidth += w;
                    }
                    int height = Math.Max(h, 18) * rows + ts.Padding.Vertical + 2;
                    if (ts.Height != height) ts.Height = height;
                }
                size += vertical ? c.Width : c.Height;
            }
            if (vertical) { if (Width != size) Width = size; }
            else if (Height != size) Height = size;
        }

        protected override void OnControlAdded(ControlEventArgs e) { base.OnControlAdded(e); e.Control.VisibleChanged += ChildChanged; e.Control.SizeChanged += ChildChanged; }
        protected override void OnControlRemoved(ControlEventArgs e) { base.OnControlRemoved(e); e.Control.VisibleChanged -= ChildChanged; e.Control.SizeChanged -= ChildChanged; PerformLayout(); }
        void ChildChanged(object sender, EventArgs e) { PerformLayout(); }
    }

    public class BarAndDockingControllerPropertiesBar
    {
        public bool AllowLinkLighting { get; set; } = true;
    }

    public class BarAndDockingController : Component, ISupportInitialize
    {
        public BarAndDockingController() { }
        public BarAndDockingController(IContainer container) { container?.Add(this); }
        public UserLookAndFeel LookAndFeel { get; } = new UserLookAndFeel();
        public BarAndDockingControllerPropertiesBar PropertiesBar { get; } = new BarAndDockingControllerPropertiesBar();
        public void BeginInit() { }
        public void EndInit() { }
    }

    public class DefaultBarAndDockingController : Component
    {
        static readonly BarAndDockingController shared = new BarAndDockingController();
        public DefaultBarAndDockingController() { }
        public DefaultBarAndDockingController(IContainer container) { container?.Add(this); }
        public BarAndDockingController Controller { get { return shared; } }
    }

    /// <summary>A context menu built from links; ShowPopup shows it at a screen point.</summary>
    public class PopupMenu : Component, IBarLinksContainer, ISupportInitialize
    {
        readonly LinksInfo linksPersistInfo = new LinksInfo();
        readonly BarItemLinkCollection itemLinks = new BarItemLinkCollection();
        ContextMenuStrip strip;

        public PopupMenu()
        {
            linksPersistInfo.Changed += (s, e) => LinkBuilder.Rebuild(linksPersistInfo, itemLinks);
        }

        public PopupMenu(IContainer container) : this() { container?.Add(this); }
        public PopupMenu(BarManager manager) : this() { Manager = manager; }

        public LinksInfo LinksPersistInfo { get { return linksPersistInfo; } }
        public BarItemLinkCollection ItemLinks { get { return itemLinks; } }
        public BarManager Manager { get; set; }
        public string Name { get; set; } = "";
        public int MenuBarWidth { get; set; }
        public bool Visible { get { return strip != null && strip.Visible; } }

        public event EventHandler Popup;

        internal void FillDropDown(ToolStripDropDown dd)
        {
            var old = new List<ToolStripItem>();
            foreach (ToolStripItem i in dd.Items) old.Add(i);
            dd.Items.Clear();
            foreach (var i in old) i.Dispose();
            LinkBuilder.Fill(dd.Items, itemLinks, StripKind.Menu);
        }

        public void ShowPopup(Point screenPoint)
        {
            Popup?.Invoke(this, EventArgs.Empty);
            if (strip == null) strip = new ContextMenuStrip();
            FillDropDown(strip);
            if (strip.Items.Count == 0) return;
            strip.Show(screenPoint);
        }

        public void ShowPopup(BarManager manager, Point screenPoint)
        {
            if (manager != null) Manager = manager;
            ShowPopup(screenPoint);
        }

        public void BeginInit() { }
        public void EndInit() { }

        protected override void Dispose(bool disposing)
        {
            if (disposing) strip?.Dispose();
            base.Dispose(disposing);
        }
    }
}
