// Stand-in for DevExpress XtraPrinting: BrickGraphics records text, image, page-info and page-image bricks
// into its PrintingSystem, converting from its PageUnit to document units (1/300 inch).
using System;
using System.Drawing;

namespace DevExpress.XtraPrinting
{
    public class BrickGraphics
    {
        readonly PrintingSystem ps;
        static readonly Graphics measure = Graphics.FromImage(new Bitmap(1, 1));

        internal BrickGraphics(PrintingSystem ps) { this.ps = ps; }

        public BrickModifier Modifier { get; set; } = BrickModifier.Detail;
        public GraphicsUnit PageUnit { get; set; } = GraphicsUnit.Document;
        public Font Font { get; set; } = new Font("Arial", 8);
        public Color BackColor { get; set; } = Color.Transparent;
        public Color BorderColor { get; set; } = Color.Black;
        public BrickStringFormat StringFormat { get; set; } = new BrickStringFormat();

        /// <summary>Width and height of the printable area of a page, in PageUnit.</summary>
        public SizeF ClientPageSize
        {
            get
            {
                SizeF s = ps.PageSettings.UsablePageSize;   // 1/100 inch
                return new SizeF(FromDoc(s.Width * 3f, PageUnit), FromDoc(s.Height * 3f, PageUnit));
            }
        }

        internal static float UnitsPerInch(GraphicsUnit unit)
        {
            switch (unit)
            {
                case GraphicsUnit.Document: return 300f;
                case GraphicsUnit.Inch: return 1f;
                case GraphicsUnit.Millimeter: return 25.4f;
                case GraphicsUnit.Point: return 72f;
                case GraphicsUnit.Pixel: return 96f;
                default: return 100f;   // Display and World: 1/100 inch
            }
        }

        internal static float ToDoc(float v, GraphicsUnit unit) => v * 300f / UnitsPerInch(unit);
        internal static float FromDoc(float v, GraphicsUnit unit) => v * UnitsPerInch(unit) / 300f;

        RectangleF ToDoc(RectangleF r) => new RectangleF(ToDoc(r.X, PageUnit), ToDoc(r.Y, PageUnit), ToDoc(r.Width, PageUnit), ToDoc(r.Height, PageUnit));

        T Add<T>(T brick, RectangleF rect) where T : Brick
        {
            brick.Rect = ToDoc(rect);
            brick.Modifier = Modifier;
            ps.AddBrick(brick);
            return brick;
        }

        public TextBrick DrawString(string text, RectangleF rect) => DrawString(text, Color.Black, rect, BorderSide.All);

        public TextBrick DrawString(string text, Color foreColor, RectangleF rect, BorderSide sides)
        {
            var b = new TextBrick
            {
                Text = text ?? "", Font = Font, ForeColor = foreColor, BackColor = BackColor, BorderColor = BorderColor,
                Sides = sides, StringFormat = StringFormat,
            };
            return Add(b, rect);
        }

        public ImageBrick DrawImage(Image image, RectangleF rect) => DrawImage(image, rect, BorderSide.All, BackColor);

        ImageBrick DrawImage(Image image, RectangleF rect, BorderSide sides, Color backColor)
        {
            if (image == null) return null;
            var b = new ImageBrick { Image = image, Sides = sides, BackColor = backColor, BorderColor = BorderColor };
            return Add(b, rect);
        }

        public PageInfoBrick DrawPageInfo(PageInfo pageInfo, string format, Color foreColor, RectangleF rect, BorderSide sides)
        {
            var b = new PageInfoBrick
            {
                PageInfo = pageInfo, Format = format ?? "", Text = format ?? "", Font = Font, ForeColor = foreColor, BackColor = BackColor,
                BorderColor = BorderColor, Sides = sides, StringFormat = StringFormat,
            };
            return Add(b, rect);
        }

        public PageImageBrick DrawPageImage(Image image, RectangleF rect, BorderSide sides, Color borderColor)
        {
            var b = new PageImageBrick { Image = image, Sides = sides, BorderColor = borderColor, BackColor = BackColor };
            return Add(b, rect);
        }

        /// <summary>Size of a text in the current font and PageUnit.</summary>
        public SizeF MeasureString(string text) => MeasureString(text, Font, int.MaxValue / 4, StringFormat.Value, PageUnit);

        public SizeF MeasureString(string text, int width) => MeasureString(text, Font, width, StringFormat.Value, PageUnit);

        public static SizeF MeasureString(string text, Font font, int width, StringFormat stringFormat, GraphicsUnit pageUnit)
        {
            lock (measure)
            {
                // measured in pixels and converted: text in other page units is not reliable on every GDI+
                measure.PageUnit = GraphicsUnit.Pixel;
                float px = measure.DpiX / 300f, py = measure.DpiY / 300f;
                float w = width <= 0 || width >= int.MaxValue / 8 ? 1e6f : ToDoc(width, pageUnit) * px;
                SizeF s = measure.MeasureString(text ?? "", font ?? SystemFonts.DefaultFont, new SizeF(w, 1e6f), stringFormat ?? new StringFormat());
                return new SizeF(FromDoc(s.Width / px, pageUnit), FromDoc(s.Height / py, pageUnit));
            }
        }
    }
}
