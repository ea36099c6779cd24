// Stands in for Atalasoft dotImage's drawing canvas, written from what 021_DigitalPro calls (watermark text).
using System.Drawing;

namespace Atalasoft.Imaging.Drawing
{
    public class SolidFill
    {
        public SolidFill(Color color) { Color = color; }
        public Color Color { get; set; }
    }

    public class Canvas
    {
        readonly AtalaImage image;
        public Canvas(AtalaImage image) { this.image = image; }

        public void DrawText(string text, Point position, Font font, SolidFill fill)
        {
            using (var g = Graphics.FromImage(image.Bitmap))
            using (var b = new SolidBrush(fill.Color))
                g.DrawString(text, font, b, position);
        }
    }
}
