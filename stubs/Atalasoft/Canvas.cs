// Stand-in for Atalasoft DotImage: drawing on an image (Canvas with pens and solid fills) through
// System.Drawing.Graphics on the image's bitmap. The types sit in Atalasoft.Imaging rather than a
// child namespace named Drawing, which would hide System.Drawing from the program's files that
// import Atalasoft.Imaging and write Drawing.Bitmap.
using System;
using System.Drawing;

namespace Atalasoft.Imaging
{
    public class AtalaPen
    {
        public AtalaPen(Color color) : this(color, 1) { }
        public AtalaPen(Color color, float width) { Color = color; Width = width; }
        public Color Color { get; set; }
        public float Width { get; set; }
    }

    public class SolidFill
    {
        public SolidFill(Color color) { Color = color; }
        public Color Color { get; set; }
    }

    public class Canvas
    {
        public Canvas(AtalaImage image)
        {
            if (image == null) throw new ArgumentNullException("image");
            image.CheckAlive();
            Image = image;
        }

        public AtalaImage Image { get; private set; }

        /// <summary>Fills and outlines a rectangle; a negative width or height extends left or up.</summary>
        public void DrawRectangle(Rectangle rect, AtalaPen outline, SolidFill fill)
        {
            var r = Rectangle.FromLTRB(Math.Min(rect.Left, rect.Right), Math.Min(rect.Top, rect.Bottom),
                                       Math.Max(rect.Left, rect.Right), Math.Max(rect.Top, rect.Bottom));
            using (var g = Graphics.FromImage(Image.Bitmap))
            {
                var sf = fill;
                if (sf != null) using (var b = new SolidBrush(sf.Color)) g.FillRectangle(b, r);
                if (outline != null && r.Width > 0 && r.Height > 0)
                    using (var p = new Pen(outline.Color, outline.Width)) g.DrawRectangle(p, r.X, r.Y, Math.Max(0, r.Width - 1), Math.Max(0, r.Height - 1));
            }
        }

    }
}
