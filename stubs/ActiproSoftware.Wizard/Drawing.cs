// Stand-in for ActiproSoftware.Drawing background fills: each fill paints a rectangle in its colours.
using System.Drawing;
using System.Drawing.Drawing2D;

namespace ActiproSoftware.Drawing
{
    public enum BackgroundFillRotationType { None, Rotate0 }
    public enum TwoColorLinearGradientStyle { HorizontalFlip, Vertical, VerticalFlip }

    public abstract class BackgroundFill
    {
        public abstract void Draw(Graphics g, Rectangle bounds);
    }

    public class SolidColorBackgroundFill : BackgroundFill
    {
        private readonly Color color;
        public SolidColorBackgroundFill(Color color) { this.color = color; }
        public override void Draw(Graphics g, Rectangle bounds)
        {
            using (var b = new SolidBrush(color)) g.FillRectangle(b, bounds);
        }
    }

    public class HatchedBackgroundFill : BackgroundFill
    {
        private readonly Color fore, back;
        public HatchedBackgroundFill(Color foreColor, Color backColor) { fore = foreColor; back = backColor; }
        public override void Draw(Graphics g, Rectangle bounds)
        {
            using (var b = new HatchBrush(HatchStyle.Percent10, fore, back)) g.FillRectangle(b, bounds);
        }
    }

    public class TwoColorLinearGradient : BackgroundFill
    {
        private readonly Color start, end;
        private readonly TwoColorLinearGradientStyle style;
        public TwoColorLinearGradient(Color startColor, Color endColor, float angle, TwoColorLinearGradientStyle style,
            BackgroundFillRotationType rotation)
        {
            start = startColor; end = endColor; this.style = style;
        }
        public override void Draw(Graphics g, Rectangle bounds)
        {
            if (bounds.Width <= 0 || bounds.Height <= 0) return;
            bool vertical = style == TwoColorLinearGradientStyle.Vertical || style == TwoColorLinearGradientStyle.VerticalFlip;
            bool flip = style == TwoColorLinearGradientStyle.HorizontalFlip || style == TwoColorLinearGradientStyle.VerticalFlip;
            using (var b = new LinearGradientBrush(bounds, flip ? end : start, flip ? start : end,
                vertical ? LinearGradientMode.Vertical : LinearGradientMode.Horizontal))
                g.FillRectangle(b, bounds);
        }
    }
}
