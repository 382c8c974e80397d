// Stand-in for DevExpress XtraReports: report controls (labels, lines, page info, panels, picture boxes),
// bands and data bindings. Positions and sizes are in 1/100 inch, as in the report designer code.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Printing;
using DevExpress.XtraPrinting;

namespace DevExpress.XtraReports.UI
{
    /// <summary>Which style values a control takes from its parent; kept, the stand-in uses own values where set.</summary>
    public class StyleUsing
    {
        public bool UseBackColor { get; set; } = true;
        public bool UseBorders { get; set; } = true;
        public bool UseBorderWidth { get; set; } = true;
        public bool UseFont { get; set; } = true;
    }

    /// <summary>
    /// In this stub, XtraReport.ApplyBindings sets only a bound property named Text (case ignored).
    /// A binding of any other property is stored but has no effect, unlike the library, which binds
    /// other control properties too.
    /// </summary>
    public class XRBinding
    {
        public XRBinding(string propertyName, object dataSource, string dataMember) : this(propertyName, dataSource, dataMember, "") { }

        public XRBinding(string propertyName, object dataSource, string dataMember, string formatString)
        {
            PropertyName = propertyName;
            DataSource = dataSource;
            DataMember = dataMember ?? "";
            FormatString = formatString ?? "";
        }

        internal string PropertyName { get; }
        internal object DataSource { get; }
        internal string DataMember { get; }
        internal string FormatString { get; }
    }

    public class XRBindingCollection : IEnumerable
    {
        readonly List<XRBinding> items = new List<XRBinding>();
        internal XRBindingCollection() { }

        internal XRBinding Find(string propertyName)
        {
            foreach (XRBinding b in items) if (string.Equals(b.PropertyName, propertyName, StringComparison.OrdinalIgnoreCase)) return b;
            return null;
        }

        public IEnumerator GetEnumerator() => items.GetEnumerator();

        /// <summary>Adds a binding; a binding of the same property replaces the old one.</summary>
        public void Add(XRBinding binding)
        {
            if (binding == null) return;
            XRBinding old = Find(binding.PropertyName);
            if (old != null) items.Remove(old);
            items.Add(binding);
        }
    }

    public class XRControlCollection : IEnumerable
    {
        readonly List<XRControl> items = new List<XRControl>();
        readonly XRControl owner;
        internal XRControlCollection(XRControl owner) { this.owner = owner; }

        public IEnumerator GetEnumerator() => items.GetEnumerator();

        public void Add(XRControl control)
        {
            if (control == null || items.Contains(control)) return;
            control.Parent = owner;
            items.Add(control);
        }

        public void AddRange(XRControl[] controls) { foreach (XRControl c in controls) Add(c); }
    }

    public class XRControl : Component
    {
        Point location;
        Size size = new Size(100, 25);

        public XRControl()
        {
            Controls = new XRControlCollection(this);
            DataBindings = new XRBindingCollection();
        }

        public string Name { get; set; } = "";
        public virtual string Text { get; set; } = "";
        /// <summary>A hidden control is not printed (set by a loaded layout).</summary>
        internal bool Visible { get; set; } = true;
        public Font Font { get; set; }
        public Color ForeColor { get; set; } = Color.Empty;
        public Color BackColor { get; set; } = Color.Empty;
        public Color BorderColor { get; set; } = Color.Empty;
        public int BorderWidth { get; set; } = 1;
        public BorderSide Borders { get; set; } = BorderSide.None;
        public StyleUsing ParentStyleUsing { get; } = new StyleUsing();
        public XRControlCollection Controls { get; }
        public XRBindingCollection DataBindings { get; }
        internal XRControl Parent { get; set; }

        public Point Location { get => location; set => location = value; }
        public Size Size { get => size; set => size = value; }
        internal int Left => location.X;
        internal int Top => location.Y;
        public virtual int Width { get => size.Width; set => size.Width = value; }
        public virtual int Height { get => size.Height; set => size.Height = value; }

        public event PrintEventHandler BeforePrint;

        internal bool RaiseBeforePrint()
        {
            var e = new PrintEventArgs();
            BeforePrint?.Invoke(this, e);
            return !e.Cancel;
        }

        internal Font EffectiveFont => Font ?? Parent?.EffectiveFont ?? new Font("Times New Roman", 9.75f);
        internal Color EffectiveForeColor => !ForeColor.IsEmpty ? ForeColor : Parent?.EffectiveForeColor ?? Color.Black;
        internal Color EffectiveBorderColor => !BorderColor.IsEmpty ? BorderColor : Parent?.EffectiveBorderColor ?? Color.Black;

        internal static StringFormat TextFormat() => new StringFormat { Trimming = StringTrimming.EllipsisCharacter };

        /// <summary>Height the control needs for its content (a growing label measures its text), in 1/100 inch.</summary>
        internal virtual float ContentHeight() => Height;

        /// <summary>Adds this control's own bricks at a position and size in 1/100 inch (children are added by the builder).</summary>
        internal virtual void Render(ReportBuilder b, float x, float y, float w, float h)
        {
            if (BackColor.IsEmpty && Borders == BorderSide.None) return;
            b.Add(new VisualBrick
            {
                BackColor = BackColor.IsEmpty ? Color.Transparent : BackColor,
                BorderColor = EffectiveBorderColor, BorderWidth = BorderWidth, Sides = Borders,
            }, x, y, w, h);
        }
    }

    /// <summary>The invisible parent of a report's bands, linking them to the report.</summary>
    internal class XRControlReportRoot : XRControl
    {
        public XRControlReportRoot(XtraReport report) { Report = report; }
        public XtraReport Report { get; }
    }

    public class XRLabel : XRControl
    {
        /// <summary>A label grows to show all of its text.</summary>
        internal override float ContentHeight()
        {
            // This stub has no CanGrow or CanShrink: a label always grows to the measured height
            // of its text plus 4 and never shrinks below its set Height. The library grows a label
            // only while CanGrow is true, which is its default.
            if (string.IsNullOrEmpty(Text)) return Height;
            SizeF s = BrickGraphics.MeasureString(Text, EffectiveFont, Math.Max(1, Width - 4), TextFormat(), GraphicsUnit.Display);
            return Math.Max(Height, (float)Math.Ceiling(s.Height) + 4);
        }

        internal override void Render(ReportBuilder b, float x, float y, float w, float h)
        {
            b.Add(new TextBrick
            {
                Text = Text ?? "", Font = EffectiveFont, ForeColor = EffectiveForeColor,
                BackColor = BackColor.IsEmpty ? Color.Transparent : BackColor,
                BorderColor = EffectiveBorderColor, BorderWidth = BorderWidth, Sides = Borders,
                StringFormat = new BrickStringFormat(TextFormat()),
            }, x, y, w, h);
        }
    }

    public class XRLine : XRControl
    {
        public int LineWidth { get; set; } = 1;

        internal override void Render(ReportBuilder b, float x, float y, float w, float h)
        {
            b.Add(new LineBrick { ForeColor = EffectiveForeColor, LineWidth = LineWidth, BackColor = Color.Transparent }, x, y, w, h);
        }
    }

    public class XRPageInfo : XRControl
    {
        public PageInfo PageInfo { get; set; } = PageInfo.NumberOfTotal;

        internal override void Render(ReportBuilder b, float x, float y, float w, float h)
        {
            b.Add(new PageInfoBrick
            {
                PageInfo = PageInfo, Font = EffectiveFont, ForeColor = EffectiveForeColor,
                BackColor = BackColor.IsEmpty ? Color.Transparent : BackColor, BorderColor = EffectiveBorderColor,
                BorderWidth = BorderWidth, Sides = Borders, StringFormat = new BrickStringFormat(TextFormat()),
            }, x, y, w, h);
        }
    }

    public class XRPanel : XRControl { }

    public class XRPictureBox : XRControl
    {
        public Image Image { get; set; }

        internal override void Render(ReportBuilder b, float x, float y, float w, float h)
        {
            b.Add(new ImageBrick
            {
                Image = Image, Stretch = false,
                BackColor = BackColor.IsEmpty ? Color.Transparent : BackColor,
                BorderColor = EffectiveBorderColor, BorderWidth = BorderWidth, Sides = Borders,
            }, x, y, w, h);
        }
    }

    public abstract class Band : XRControl
    {
        int height = 100;
        public override int Height { get => height; set => height = value; }
    }

    public class DetailBand : Band { }
    public class GroupHeaderBand : Band { }
    public class PageHeaderBand : Band { }
    public class PageFooterBand : Band { }

    public class BandCollection : IEnumerable
    {
        readonly List<Band> items = new List<Band>();
        readonly XRControl root;
        internal BandCollection(XRControl root) { this.root = root; }

        public IEnumerator GetEnumerator() => items.GetEnumerator();

        /// <summary>
        /// Add is private in this stub, so bands can be added only through AddRange. The library's
        /// band collection also offers a public Add.
        /// </summary>
        void Add(Band band)
        {
            if (band == null || items.Contains(band)) return;
            band.Parent = root;
            items.Add(band);
        }

        public void AddRange(Band[] bands) { foreach (Band b in bands) Add(b); }
    }
}
