// Stand-in for DevExpress.Utils (DevExpress WinForms): shared enums, appearance objects, tool tips,
// image collection and the wait dialog, written from the calls in DigitalPro.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace DevExpress.Utils
{
    public enum DefaultBoolean { True, False, Default }
    public enum FormatType { None, Numeric, DateTime, Custom }
    public enum HorzAlignment { Default, Near, Center, Far }
    public enum VertAlignment { Default, Top, Center, Bottom }
    public enum WordWrap { Default, Wrap, NoWrap }
    public enum Locations { Default, Left, Top, Right, Bottom }
    public enum ToolTipIconType { None, Application, Asterisk, Error, Exclamation, Hand, Information, Question, Warning, WindLogo }

    [Flags]
    public enum StyleOptions
    {
        None = 0, StyleEnabled = 1, UseBackColor = 2, UseForeColor = 4, UseFont = 8,
        UseDrawEndEllipsis = 16, UseWordWrap = 32, UseHorzAlignment = 64, UseVertAlignment = 128
    }

    /// <summary>Which values of an AppearanceObject are to be used.</summary>
    public class AppearanceOptions
    {
        public bool UseFont { get; set; }
        public bool UseBackColor { get; set; }
        public bool UseForeColor { get; set; }
        public bool UseBorderColor { get; set; }
        public bool UseTextOptions { get; set; }
        public bool UseImage { get; set; }
    }

    public class TextOptions
    {
        public HorzAlignment HAlignment { get; set; }
        public VertAlignment VAlignment { get; set; }
        public WordWrap WordWrap { get; set; }

        public StringFormat GetStringFormat()
        {
            var sf = new StringFormat();
            sf.Alignment = ToAlignment(HAlignment);
            sf.LineAlignment = VAlignment == VertAlignment.Bottom ? StringAlignment.Far
                : VAlignment == VertAlignment.Top ? StringAlignment.Near : StringAlignment.Center;
            if (WordWrap == WordWrap.NoWrap) sf.FormatFlags |= StringFormatFlags.NoWrap;
            sf.Trimming = StringTrimming.EllipsisCharacter;
            return sf;
        }

        internal static StringAlignment ToAlignment(HorzAlignment a)
        {
            return a == HorzAlignment.Center ? StringAlignment.Center : a == HorzAlignment.Far ? StringAlignment.Far : StringAlignment.Near;
        }

        public static ContentAlignment ToContentAlignment(HorzAlignment a)
        {
            return a == HorzAlignment.Center ? ContentAlignment.MiddleCenter : a == HorzAlignment.Far ? ContentAlignment.MiddleRight : ContentAlignment.MiddleLeft;
        }
    }

    /// <summary>Colours, font and text options of one visual element. Stored; the controls use what they can.</summary>
    public class AppearanceObject
    {
        readonly AppearanceOptions options = new AppearanceOptions();
        readonly TextOptions textOptions = new TextOptions();
        Color backColor = Color.Empty, backColor2 = Color.Empty, foreColor = Color.Empty, borderColor = Color.Empty;
        Font font;

        public event EventHandler Changed;

        public Color BackColor { get { return backColor; } set { backColor = value; OnChanged(); } }
        public Color BackColor2 { get { return backColor2; } set { backColor2 = value; OnChanged(); } }
        public Color ForeColor { get { return foreColor; } set { foreColor = value; OnChanged(); } }
        public Color BorderColor { get { return borderColor; } set { borderColor = value; OnChanged(); } }
        public Font Font { get { return font; } set { font = value; OnChanged(); } }
        public LinearGradientMode GradientMode { get; set; }
        public Image Image { get; set; }
        public AppearanceOptions Options { get { return options; } }
        public TextOptions TextOptions { get { return textOptions; } }

        protected void OnChanged() { Changed?.Invoke(this, EventArgs.Empty); }

        public Font GetFont() { return font ?? Control.DefaultFont; }
        public Color GetForeColor() { return foreColor.IsEmpty ? SystemColors.ControlText : foreColor; }

        public void DrawString(GraphicsCache cache, string text, Rectangle bounds, Brush brush)
        {
            using (var sf = textOptions.GetStringFormat())
                cache.Graphics.DrawString(text ?? "", GetFont(), brush, bounds, sf);
        }

        public void DrawString(GraphicsCache cache, string text, Rectangle bounds)
        {
            using (var b = new SolidBrush(GetForeColor())) DrawString(cache, text, bounds, b);
        }

        /// <summary>
        /// Image and Options.UseImage are not copied here, so the target keeps its own image,
        /// unlike the DevExpress Assign, which copies them too.
        /// </summary>
        public void Assign(AppearanceObject other)
        {
            if (other == null) return;
            backColor = other.backColor; backColor2 = other.backColor2; foreColor = other.foreColor;
            borderColor = other.borderColor; font = other.font; GradientMode = other.GradientMode;
            options.UseFont = other.options.UseFont; options.UseBackColor = other.options.UseBackColor;
            options.UseForeColor = other.options.UseForeColor; options.UseBorderColor = other.options.UseBorderColor;
            options.UseTextOptions = other.options.UseTextOptions;
            textOptions.HAlignment = other.textOptions.HAlignment; textOptions.VAlignment = other.textOptions.VAlignment;
            textOptions.WordWrap = other.textOptions.WordWrap;
            OnChanged();
        }

        /// <summary>Copies the colours and font set here onto a control.</summary>
        public void ApplyTo(Control c)
        {
            if (c == null) return;
            if (!backColor.IsEmpty)
            {
                // some controls refuse a transparent background; they keep their own
                try { c.BackColor = backColor; } catch (ArgumentException) { }
            }
            if (!foreColor.IsEmpty) c.ForeColor = foreColor;
            if (font != null) c.Font = font;
        }
    }

    /// <summary>Format of displayed values (FormatString with FormatType).</summary>
    public class FormatInfo
    {
        public string FormatString { get; set; } = "";
        public FormatType FormatType { get; set; }

        public string GetDisplayText(object value)
        {
            if (value == null || value is DBNull) return "";
            if (FormatType != FormatType.None && !string.IsNullOrEmpty(FormatString) && value is IFormattable f)
            {
                string fs = FormatString;
                if (fs.Contains("{")) return string.Format(fs, value);
                return f.ToString(fs, null);
            }
            return value.ToString();
        }
    }

    /// <summary>Graphics wrapper handed to custom-draw code.</summary>
    public class GraphicsCache : IDisposable
    {
        public GraphicsCache(Graphics g) { Graphics = g; }
        public Graphics Graphics { get; }
        public void Dispose() { }
    }

    /// <summary>Old-style grid view style (BackColor with StyleOptions).</summary>
    public class ViewStyle
    {
        public ViewStyle() { }
        public ViewStyle(string name) { StyleName = name; }
        public string StyleName { get; set; }
        public Color BackColor { get; set; }
        public Color ForeColor { get; set; }
        public Font Font { get; set; }
        public StyleOptions Options { get; set; }
    }

    [Serializable]
    public class ImageCollectionStreamer
    {
        public ImageCollectionStreamer() { }
        public List<Image> Images { get; } = new List<Image>();
    }

    /// <summary>A list of images of one size.</summary>
    public class ImageCollection : Component, ISupportInitialize
    {
        readonly List<Image> images = new List<Image>();

        public ImageCollection() { }
        public ImageCollection(IContainer container) { container?.Add(this); }

        public List<Image> Images { get { return images; } }
        public Size ImageSize { get; set; } = new Size(16, 16);

        public ImageCollectionStreamer ImageStream
        {
            get { var s = new ImageCollectionStreamer(); s.Images.AddRange(images); return s; }
            set { if (value != null) { images.Clear(); images.AddRange(value.Images); } }
        }

        public void BeginInit() { }
        public void EndInit() { }
    }

    public class KeyShortcut
    {
        public KeyShortcut() : this(Keys.None) { }
        public KeyShortcut(Keys key) { Key = key; }
        public Keys Key { get; }
        public bool IsExist { get { return Key != Keys.None; } }
        public override string ToString() { return IsExist ? new KeysConverter().ConvertToString(Key) : ""; }
    }

    public class LayoutUpgadeEventArgs : EventArgs
    {
        public LayoutUpgadeEventArgs(string previousVersion) { PreviousVersion = previousVersion; }
        public string PreviousVersion { get; }
    }

    public delegate void LayoutUpgadeEventHandler(object sender, LayoutUpgadeEventArgs e);

    public abstract class BaseToolTipItem
    {
        public string Text { get; set; }
    }

    public class ToolTipItem : BaseToolTipItem
    {
        public int LeftIndent { get; set; }
    }

    public class ToolTipTitleItem : BaseToolTipItem { }

    public class ToolTipItemCollection : System.Collections.ObjectModel.Collection<BaseToolTipItem> { }

    public class SuperToolTip
    {
        public bool FixedTooltipWidth { get; set; }
        public ToolTipItemCollection Items { get; } = new ToolTipItemCollection();

        public override string ToString()
        {
            var parts = new List<string>();
            foreach (var i in Items) if (!string.IsNullOrEmpty(i.Text)) parts.Add(i.Text);
            return string.Join(Environment.NewLine, parts);
        }
    }

    /// <summary>Tool tips for controls, shown through a WinForms ToolTip.</summary>
    public class ToolTipController : Component
    {
        readonly ToolTip tip = new ToolTip();
        readonly Dictionary<Control, string> titles = new Dictionary<Control, string>();

        public ToolTipController() { }
        public ToolTipController(IContainer container) { container?.Add(this); }

        public void SetToolTip(Control control, string text)
        {
            if (control != null) tip.SetToolTip(control, text);
        }

        /// <summary>
        /// The title goes into the one shared WinForms ToolTip, so the last title set shows on
        /// every control's tip; the titles dictionary is only written. DevExpress keeps a title for
        /// each control.
        /// </summary>
        public void SetTitle(Control control, string title)
        {
            if (control == null) return;
            titles[control] = title;
            tip.ToolTipTitle = title ?? "";
        }

        /// <summary>
        /// The super tip is flattened into its item texts joined by line breaks and shown as a
        /// plain tool tip, without the title formatting or layout DevExpress gives it.
        /// </summary>
        public void SetSuperTip(Control control, SuperToolTip superTip)
        {
            if (control != null && superTip != null) tip.SetToolTip(control, superTip.ToString());
        }

        /// <summary>
        /// Does nothing: tips never show an icon, unlike DevExpress, which shows the chosen icon.
        /// </summary>
        public void SetToolTipIconType(Control control, ToolTipIconType type) { }

        protected override void Dispose(bool disposing)
        {
            if (disposing) tip.Dispose();
            base.Dispose(disposing);
        }
    }

    /// <summary>A small topmost window that shows a caption while the program works.</summary>
    public class WaitDialogForm : Form
    {
        readonly Label label;
        string caption;

        public WaitDialogForm() : this("Loading Data. Please Wait.") { }
        public WaitDialogForm(string caption) : this(caption, "Please wait...", new Size(260, 50)) { }
        public WaitDialogForm(string caption, string title) : this(caption, title, new Size(260, 50)) { }

        public WaitDialogForm(string caption, string title, Size size)
        {
            FormBorderStyle = FormBorderStyle.FixedToolWindow;
            StartPosition = FormStartPosition.CenterScreen;
            ShowInTaskbar = false;
            ControlBox = false;
            TopMost = true;
            Text = title;
            ClientSize = new Size(Math.Max(size.Width, 120), Math.Max(size.Height, 40));
            label = new Label { Dock = DockStyle.Fill, TextAlign = ContentAlignment.MiddleCenter, AutoEllipsis = true };
            Controls.Add(label);
            Caption = caption;
            Show();
            Refresh();
        }

        public string Caption
        {
            get { return caption; }
            set { caption = value; label.Text = value; if (Visible) label.Refresh(); }
        }

        public void SetCaption(string newCaption) { Caption = newCaption; }
    }
}
