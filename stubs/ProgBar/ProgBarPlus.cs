// Stands in for ProgBar.ProgBarPlus, a third-party progress bar control: the settings its callers make, and a bar
// of Value/Max of the width, filled with the texture (BarStyleFill Texture) or the solid colour, over the background image.
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace ProgBar
{
    public class cBlendItems
    {
        public Color[] iColor;
        public float[] iPoint;
    }

    public class cFocalPoints
    {
        public PointF CenterPoint { get; set; }
        public PointF FocusScales { get; set; }
    }

    public class cCorners
    {
        public short All { get; set; }
        public short LowerLeft { get; set; }
        public short LowerRight { get; set; }
        public short UpperLeft { get; set; }
        public short UpperRight { get; set; }
    }

    public class ProgBarPlus : Control
    {
        public enum eBarLength { UserPercent }
        public enum eBarStyle { Texture }
        public enum eBarType { Solid }
        public enum eCornersApply { None }
        public enum eFillDirection { LeftToRight }
        public enum eOrientation { Horizontal }
        public enum eShape { Rectangle }
        public enum eRotateText { None }
        public enum eTextPlacement { Inside }
        public enum eTextShow { None }

        int value;
        int max = 100;

        public ProgBarPlus()
        {
            SetStyle(ControlStyles.UserPaint | ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.SupportsTransparentBackColor, true);
        }

        public Color BarBackColor { get; set; }
        public cBlendItems BarColorBlend { get; set; }
        public Color BarColorSolid { get; set; } = Color.Blue;
        public Color BarColorSolidB { get; set; }
        public eBarLength BarLength { get; set; }
        public short BarLengthValue { get; set; }
        public Padding BarPadding { get; set; }
        public eBarStyle BarStyleFill { get; set; }
        public HatchStyle BarStyleHatch { get; set; }
        public LinearGradientMode BarStyleLinear { get; set; }
        public Image BarStyleTexture { get; set; }
        public WrapMode BarStyleWrapMode { get; set; }
        public eBarType BarType { get; set; }
        public short BorderWidth { get; set; }
        public cCorners Corners { get; } = new cCorners();
        public eCornersApply CornersApply { get; set; }
        public short CylonInterval { get; set; }
        public float CylonMove { get; set; }
        public eFillDirection FillDirection { get; set; }
        public cFocalPoints FocalPoints { get; set; }
        public eOrientation Orientation { get; set; }
        public eShape Shape { get; set; }
        public Font ShapeTextFont { get; set; }
        public eRotateText ShapeTextRotate { get; set; }
        public StringAlignment TextAlignment { get; set; }
        public StringAlignment TextAlignmentVert { get; set; }
        public string TextFormat { get; set; }
        public eTextPlacement TextPlacement { get; set; }
        public eRotateText TextRotate { get; set; }
        public eTextShow TextShow { get; set; }

        public int Max
        {
            get { return max; }
            set { max = value; Invalidate(); }
        }

        public int Value
        {
            get { return value; }
            set { this.value = value; Invalidate(); }
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            if (max <= 0) return;
            int width = (int)((long)ClientSize.Width * System.Math.Max(0, System.Math.Min(value, max)) / max);
            Rectangle bar = new Rectangle(0, 0, width, ClientSize.Height);
            if (bar.Width == 0) return;
            using (Brush brush = BarStyleFill == eBarStyle.Texture && BarStyleTexture != null
                ? (Brush)new TextureBrush(BarStyleTexture, BarStyleWrapMode) : new SolidBrush(BarColorSolid))
            {
                e.Graphics.FillRectangle(brush, bar);
            }
        }
    }
}
