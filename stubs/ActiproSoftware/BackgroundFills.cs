// Stand-in for ActiproSoftware.Drawing's background fills (used by ActiproSoftware.Wizard): a solid
// colour, a two-colour gradient or a hatch, painted over a rectangle with System.Drawing.
using System.Drawing;
using System.Drawing.Drawing2D;

namespace ActiproSoftware.Drawing
{
    public enum TwoColorLinearGradientStyle
    {
        Horizontal,
        FromTopToBottom,
        FromTopLeftToTopRight
    }

    public enum BackgroundFillRotationType
    {
        Default,
        None
    }

    public abstract class BackgroundFill
    {
        public abstract void Draw(Graphics g, Rectangle bounds);
    }

    public class SolidColorBackgroundFill : BackgroundFill
    {
        private readonly Color color;

        public SolidColorBackgroundFill(Color color)
        {
            this.color = color;
        }

        public override void Draw(Graphics g, Rectangle bounds)
        {
            using (var b = new SolidBrush(color))
                g.FillRectangle(b, bounds);
        }
    }

    public class TwoColorLinearGradient : BackgroundFill
    {
        private readonly Color start;
        private readonly Color end;
        private readonly float angle;
        private readonly TwoColorLinearGradientStyle style;

        public TwoColorLinearGradient(Color startColor, Color endColor, float angle, TwoColorLinearGradientStyle style, BackgroundFillRotationType rotationType)
        {
            start = startColor;
            end = endColor;
            this.angle = angle;
            this.style = style;
        }

        public override void Draw(Graphics g, Rectangle bounds)
        {
            if (bounds.Width <= 0 || bounds.Height <= 0)
                return;
            float a = angle;
            if (a == 0)
                a = style == TwoColorLinearGradientStyle.FromTopToBottom ? 90f : 0f;
            using (var b = new LinearGradientBrush(bounds, start, end, a))
                g.FillRectangle(b, bounds);
        }
    }

    public class HatchedBackgroundFill : BackgroundFill
    {
        private readonly Color fore;
        private readonly Color back;

        public HatchedBackgroundFill(Color foreColor, Color backColor)
        {
            fore = foreColor;
            back = backColor;
        }

        public override void Draw(Graphics g, Rectangle bounds)
        {
            using (var b = new HatchBrush(HatchStyle.Percent50, fore, back))
                g.FillRectangle(b, bounds);
        }
    }
}
