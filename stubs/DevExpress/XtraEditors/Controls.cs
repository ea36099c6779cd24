// Stands in for the DevExpress container and plain controls (XtraForm, XtraUserControl, LabelControl, SimpleButton,
// DropDownButton, GroupControl, PanelControl, SplitContainerControl, XtraScrollableControl) over the matching
// Windows Forms controls.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.LookAndFeel;
using DevExpress.Utils;
using DevExpress.XtraEditors.Controls;

namespace DevExpress.XtraEditors
{
    public enum LabelAutoSizeMode { Default, None, Horizontal, Vertical }
    public enum ImageLocation { Default, TopCenter, TopLeft, TopRight, MiddleCenter, MiddleLeft, MiddleRight, BottomCenter, BottomLeft, BottomRight }
    public enum SplitPanelVisibility { Both, Panel1, Panel2 }

    public class XtraForm : Form
    {
        public UserLookAndFeel LookAndFeel { get; } = new UserLookAndFeel();
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public bool AllowFormSkin { get; set; } = true;
        public XtraForm() { Appearance.Changed += (s, e) => Appearance.ApplyTo(this); }
    }

    public class XtraUserControl : UserControl
    {
        public UserLookAndFeel LookAndFeel { get; } = new UserLookAndFeel();
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public XtraUserControl() { Appearance.Changed += (s, e) => Appearance.ApplyTo(this); }

        // Mono moves a user control that its auto-scaling parent scales, but keeps its size (and size limits):
        // they are scaled with it here. One that inherits its parent's scaling Mono sizes itself.
        protected override void ScaleControl(SizeF factor, BoundsSpecified specified)
        {
            base.ScaleControl(factor, specified);
            if ((specified & BoundsSpecified.Size) != 0 || AutoScaleMode == AutoScaleMode.Inherit) return;
            Func<Size, Size> scaled = z => z.IsEmpty ? z : new Size((int)Math.Round(z.Width * factor.Width), (int)Math.Round(z.Height * factor.Height));
            Size min = scaled(MinimumSize), max = scaled(MaximumSize);
            MinimumSize = Size.Empty;
            MaximumSize = Size.Empty;
            Size = scaled(Size);
            MaximumSize = max;
            MinimumSize = min;
        }
    }

    public class LabelControl : Label
    {
        LabelAutoSizeMode autoSizeMode = LabelAutoSizeMode.Default;
        public LabelControl()
        {
            AutoSize = true;
            Appearance.Changed += (s, e) => Appearance.ApplyTo(this);
        }
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public BorderStyles BorderStyle { get; set; }
        public bool LineVisible { get; set; }
        public Color LineColor { get; set; }
        public object StyleController { get; set; }
        public LabelAutoSizeMode AutoSizeMode
        {
            get { return autoSizeMode; }
            set { autoSizeMode = value; AutoSize = value == LabelAutoSizeMode.Default || value == LabelAutoSizeMode.Horizontal; FitHeight(); }
        }
        void FitHeight()
        {
            if (autoSizeMode != LabelAutoSizeMode.Vertical || Width <= 0) return;
            int h = TextRenderer.MeasureText(Text ?? "", Font, new Size(Width, int.MaxValue), TextFormatFlags.WordBreak).Height + Padding.Vertical;
            if (h != Height) Height = h;
        }
        protected override void OnTextChanged(EventArgs e) { base.OnTextChanged(e); FitHeight(); }
        protected override void OnResize(EventArgs e) { base.OnResize(e); FitHeight(); }
        protected override void OnPaint(PaintEventArgs e)
        {
            var align = Appearance.TextOptions.ToContentAlignment();
            if (TextAlign != align) TextAlign = align;
            base.OnPaint(e);
            if (LineVisible && !string.IsNullOrEmpty(Text))
            {
                int x = TextRenderer.MeasureText(Text, Font).Width + 4;
                using (var p = new Pen(LineColor.IsEmpty ? SystemColors.ControlDark : LineColor)) e.Graphics.DrawLine(p, x, Height / 2, Width, Height / 2);
            }
        }
    }

    public class SimpleButton : Button
    {
        ImageLocation imageLocation;
        public SimpleButton() { Appearance.Changed += (s, e) => Appearance.ApplyTo(this); }
        public new AppearanceObject Appearance { get; } = new AppearanceObject();
        public object StyleController { get; set; }
        public ImageLocation ImageLocation
        {
            get { return imageLocation; }
            set
            {
                imageLocation = value;
                ImageAlign = value == ImageLocation.TopCenter ? ContentAlignment.TopCenter : value == ImageLocation.MiddleCenter ? ContentAlignment.MiddleCenter : ContentAlignment.MiddleLeft;
                TextImageRelation = value == ImageLocation.TopCenter ? TextImageRelation.ImageAboveText : value == ImageLocation.MiddleCenter ? TextImageRelation.Overlay : TextImageRelation.ImageBeforeText;
            }
        }
    }

    public class DropDownButton : SimpleButton
    {
        public bool ShowArrowButton { get; set; } = true;
    }

    public class PanelControl : Panel, ISupportInitialize
    {
        public void BeginInit() { }
        public void EndInit() { }
        BorderStyles borderStyle = BorderStyles.Default;
        public PanelControl()
        {
            base.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            Appearance.Changed += (s, e) => Appearance.ApplyTo(this);
        }
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public new BorderStyles BorderStyle
        {
            get { return borderStyle; }
            set { borderStyle = value; base.BorderStyle = value == BorderStyles.NoBorder ? System.Windows.Forms.BorderStyle.None : System.Windows.Forms.BorderStyle.FixedSingle; }
        }
    }

    public class GroupControl : GroupBox, ISupportInitialize
    {
        public void BeginInit() { }
        public void EndInit() { }
        public GroupControl() { Appearance.Changed += (s, e) => Appearance.ApplyTo(this); AppearanceCaption.Changed += (s, e) => AppearanceCaption.ApplyTo(this); }
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public AppearanceObject AppearanceCaption { get; } = new AppearanceObject();
        public UserLookAndFeel LookAndFeel { get; } = new UserLookAndFeel();
        public override string Text { get { return base.Text; } set { base.Text = value; } }
    }

    public class XtraScrollableControl : ScrollableControl, ISupportInitialize
    {
        public void BeginInit() { }
        public void EndInit() { }
        public XtraScrollableControl() { AutoScroll = true; Appearance.Changed += (s, e) => Appearance.ApplyTo(this); }
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public int ScrollBarSmallChange { get { return base.VerticalScroll.SmallChange; } set { base.VerticalScroll.SmallChange = value; base.HorizontalScroll.SmallChange = value; } }
    }

    public class SplitContainerControl : SplitContainer
    {
        SplitPanelVisibility panelVisibility;
        int splitterPosition = -1;
        public SplitContainerControl()
        {
            Orientation = Orientation.Vertical;
            SplitterMoved += (s, e) => KeepPosition();
            Panel1 = new SplitGroupPanel(this, base.Panel1, true);
            Panel2 = new SplitGroupPanel(this, base.Panel2, false);
        }
        public new SplitGroupPanel Panel1 { get; }
        public new SplitGroupPanel Panel2 { get; }
        public int SplitterPosition
        {
            get { return splitterPosition < 0 ? SplitterDistance : splitterPosition; }
            set { splitterPosition = value; ApplyPosition(); }
        }
        public SplitPanelVisibility PanelVisibility
        {
            get { return panelVisibility; }
            set { panelVisibility = value; Panel1Collapsed = value == SplitPanelVisibility.Panel2; Panel2Collapsed = value == SplitPanelVisibility.Panel1; }
        }
        void ApplyPosition()
        {
            int size = Orientation == Orientation.Vertical ? Width : Height;
            if (splitterPosition < 0 || size <= 0) return;
            int d = FixedPanel == FixedPanel.Panel2 ? size - splitterPosition - SplitterWidth : splitterPosition;
            d = Math.Max(Panel1MinSize, Math.Min(size - Panel2MinSize - SplitterWidth, d));
            if (d > 0 && d != SplitterDistance) try { SplitterDistance = d; } catch (InvalidOperationException) { } catch (ArgumentException) { }
        }
        protected override void OnSizeChanged(EventArgs e) { base.OnSizeChanged(e); if (FixedPanel != FixedPanel.None) ApplyPosition(); }
        protected override void OnCreateControl() { base.OnCreateControl(); ApplyPosition(); }
        void KeepPosition()
        {
            int size = Orientation == Orientation.Vertical ? Width : Height;
            if (splitterPosition >= 0) splitterPosition = FixedPanel == FixedPanel.Panel2 ? size - SplitterDistance - SplitterWidth : SplitterDistance;
        }
    }

    public class SplitGroupPanel
    {
        readonly SplitContainerControl owner;
        readonly SplitterPanel panel;
        readonly bool first;
        internal SplitGroupPanel(SplitContainerControl owner, SplitterPanel panel, bool first) { this.owner = owner; this.panel = panel; this.first = first; }
        public Control.ControlCollection Controls => panel.Controls;
        public string Text { get { return panel.Text; } set { panel.Text = value; } }
        public bool ShowCaption { get; set; }
        public int MinSize
        {
            get { return first ? owner.Panel1MinSize : owner.Panel2MinSize; }
            set { try { if (first) owner.Panel1MinSize = value; else owner.Panel2MinSize = value; } catch (ArgumentOutOfRangeException) { } }
        }
    }
}
