using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace AbGauge
{
    /// <summary>
    /// A half dial from red (0 %) to green (100 %) with a needle at Percent.
    /// </summary>
    public class AbGaugeControl : Control
    {
        public enum AnimationSpeed { Slow, Medium, Fast }

        public enum GlassImage { None, Super }

        private int percent;
        private bool showPercent = true;

        public AbGaugeControl()
        {
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.ResizeRedraw | ControlStyles.UserPaint, true);
        }

        public int Percent
        {
            get { return percent; }
            set
            {
                percent = Math.Max(0, Math.Min(100, value));
                Invalidate();
            }
        }

        public AnimationSpeed ArrowSpeed { get; set; }

        public GlassImage Glass { get; set; }

        public bool ShowPercent
        {
            get { return showPercent; }
            set
            {
                showPercent = value;
                Invalidate();
            }
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            Graphics g = e.Graphics;
            g.SmoothingMode = SmoothingMode.AntiAlias;
            int size = Math.Min(Width, Height * 2) - 8;
            if (size <= 0)
                return;
            var dial = new Rectangle((Width - size) / 2, 4, size, size);
            using (var pen = new Pen(Color.Red, size / 10f))
            {
                for (int step = 0; step < 10; step++)
                {
                    pen.Color = Color.FromArgb(255 - step * 25, 50 + step * 20, 40);
                    g.DrawArc(pen, dial, 180 + step * 18, 18);
                }
            }
            double angle = Math.PI * (1 + percent / 100.0);
            var center = new PointF(dial.X + size / 2f, dial.Y + size / 2f);
            var tip = new PointF(center.X + (float)(Math.Cos(angle) * size * 0.42), center.Y + (float)(Math.Sin(angle) * size * 0.42));
            using (var needle = new Pen(ForeColor, 3))
                g.DrawLine(needle, center, tip);
            if (showPercent)
                TextRenderer.DrawText(g, percent + " %", Font, new Point((int)center.X - 16, (int)center.Y - Font.Height - 4), ForeColor);
        }
    }
}
