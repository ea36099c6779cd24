// Stands in for Atalasoft dotImage's Windows Forms controls (WorkspaceViewer, ThumbnailView), written from what
// 021_DigitalPro calls. The viewer paints its image zoomed in a plain Control; the thumbnail view paints a grid of
// thumbnails, asking BeforeThumbnailLoad for each image.
using System;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using Atalasoft.Imaging.ColorManagement;
using Atalasoft.Imaging.ImageProcessing;

namespace Atalasoft.Imaging.WinControls
{
    public enum AutoZoomMode { None, BestFit, BestFitShrinkOnly, FitAlways }
    public enum AntialiasDisplayMode { None, ScaleToGray, ReductionOnly, Adaptive }
    public enum MouseToolType { Pan, Magnifier }
    public enum ResolutionScaleMode { None }
    public enum ScrollBarVisibility { None, Always }
    public enum DragDropMode { NoDrag }

    public class Margin
    {
        public Margin(int left, int top, int right, int bottom) { Left = left; Top = top; Right = right; Bottom = bottom; }
        public int Left { get; set; }
        public int Top { get; set; }
        public int Right { get; set; }
        public int Bottom { get; set; }
    }

    public class Magnifier
    {
        public Color BackColor { get; set; } = Color.White;
        public Color BorderColor { get; set; } = Color.Black;
        public Size Size { get; set; } = new Size(120, 120);
        public double Zoom { get; set; } = 2;
        public MouseButtons ActiveMouseButton { get; set; } = MouseButtons.Left;
    }

    public class Selection
    {
    }

    /// <summary>Shows a Workspace's image, zoomed to fit (AutoZoom) or at Zoom, centred or at the top left; with the
    /// Magnifier mouse tool, a loupe under the mouse while its button is held.</summary>
    public class WorkspaceViewer : Control, ISupportInitialize
    {
        readonly Workspace workspace = new Workspace();

        public WorkspaceViewer()
        {
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.ResizeRedraw | ControlStyles.UserPaint | ControlStyles.SupportsTransparentBackColor, true);
            workspace.ImageChanged += (s, e) => { ImageChanged?.Invoke(this, e); Invalidate(); };
        }

        public event EventHandler<ImageEventArgs> ImageChanged;
        public event MouseEventHandler MouseMovePixel;

        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public AtalaImage Image { get => workspace.Image; set => workspace.Image = value; }

        public bool AutoDispose { get => workspace.AutoDispose; set => workspace.AutoDispose = value; }
        public AutoZoomMode AutoZoom { get; set; } = AutoZoomMode.BestFit;
        public double Zoom { get; set; } = 1;
        public bool Centered { get; set; } = true;
        public AntialiasDisplayMode AntialiasDisplay { get; set; }
        public MouseToolType MouseTool { get; set; }
        public Magnifier Magnifier { get; } = new Magnifier();
        public Selection Selection { get; set; } = new Selection();
        public MouseButtons ActiveMouseButton { get; set; } = MouseButtons.Left;
        public bool AutoUpdate { get; set; } = true;
        public bool SmoothScroll { get; set; }
        public bool ColorManage { get; set; }
        public ColorProfile DisplayProfile { get; set; }
        public ColorProfile OutputProfile { get; set; }
        public RenderingIntent RenderingIntent { get; set; }
        public ResolutionScaleMode ResolutionScaleMode { get; set; }
        public ScrollBarVisibility ScrollBarStyle { get; set; }
        public bool Asynchronous { get; set; }

        public void BeginInit() { }
        public void EndInit() { }

        public AtalaImage ApplyCommand(ImageCommand command) => workspace.ApplyCommand(command);

        public void Open(string fileName) => workspace.Open(fileName);

        /// <summary>Where the image is drawn at the current zoom.</summary>
        Rectangle ImageBounds
        {
            get
            {
                var img = Image;
                if (img == null || !img.IsValid) return Rectangle.Empty;
                double z = Zoom;
                if (AutoZoom != AutoZoomMode.None)
                {
                    z = Math.Min((double)ClientSize.Width / img.Width, (double)ClientSize.Height / img.Height);
                    if (AutoZoom == AutoZoomMode.BestFitShrinkOnly) z = Math.Min(1, z);
                }
                var size = new Size(Math.Max(1, (int)(img.Width * z)), Math.Max(1, (int)(img.Height * z)));
                var at = Centered ? new Point((ClientSize.Width - size.Width) / 2, (ClientSize.Height - size.Height) / 2) : Point.Empty;
                return new Rectangle(at, size);
            }
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            var img = Image;
            if (img == null || !img.IsValid) return;
            e.Graphics.InterpolationMode = AntialiasDisplay == AntialiasDisplayMode.None ? System.Drawing.Drawing2D.InterpolationMode.NearestNeighbor : System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic;
            var bounds = ImageBounds;
            e.Graphics.DrawImage(img.Bitmap, bounds);
            if (loupe == null) return;
            // The magnifier: the image around the mouse, Magnifier.Zoom times its shown size, in a framed box.
            double z = (double)bounds.Width / img.Width * Magnifier.Zoom;
            var size = Magnifier.Size;
            var box = new Rectangle(loupe.Value.X - size.Width / 2, loupe.Value.Y - size.Height / 2, size.Width, size.Height);
            double cx = (loupe.Value.X - bounds.X) * img.Width / (double)bounds.Width, cy = (loupe.Value.Y - bounds.Y) * img.Height / (double)bounds.Height;
            var source = new RectangleF((float)(cx - size.Width / z / 2), (float)(cy - size.Height / z / 2), (float)(size.Width / z), (float)(size.Height / z));
            using (var back = new SolidBrush(Magnifier.BackColor)) e.Graphics.FillRectangle(back, box);
            e.Graphics.DrawImage(img.Bitmap, box, source, GraphicsUnit.Pixel);
            using (var pen = new Pen(Magnifier.BorderColor)) e.Graphics.DrawRectangle(pen, box.X, box.Y, box.Width - 1, box.Height - 1);
        }

        // Where the magnifier shows while its mouse button is held (MouseTool Magnifier), or null.
        Point? loupe;

        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            if (MouseTool == MouseToolType.Magnifier && e.Button == Magnifier.ActiveMouseButton && Image != null && Image.IsValid) { loupe = e.Location; Invalidate(); }
        }

        protected override void OnMouseUp(MouseEventArgs e)
        {
            base.OnMouseUp(e);
            if (loupe != null) { loupe = null; Invalidate(); }
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);
            if (loupe != null) { loupe = e.Location; Invalidate(); }
            var bounds = ImageBounds;
            if (MouseMovePixel == null || !bounds.Contains(e.Location)) return;
            var img = Image;
            MouseMovePixel(this, new MouseEventArgs(e.Button, e.Clicks, (e.X - bounds.X) * img.Width / bounds.Width, (e.Y - bounds.Y) * img.Height / bounds.Height, e.Delta));
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && AutoDispose) workspace.Dispose();
            base.Dispose(disposing);
        }
    }

    public class Thumbnail
    {
        public Thumbnail(string filePath, int frame, string text) { FilePath = filePath; Frame = frame; Text = text; }
        public Thumbnail(string filePath, int frame, string text, string toolTipText) : this(filePath, frame, text) { }
        public string FilePath { get; set; }
        public int Frame { get; set; }
        public string Text { get; set; }
        public AtalaImage Image { get; set; }
    }

    public class ThumbnailCollection : Collection<Thumbnail>
    {
        internal ThumbnailView Owner;
        public Thumbnail Add(string filePath, int frame, string text)
        {
            var t = new Thumbnail(filePath, frame, text);
            Add(t);
            return t;
        }
        protected override void InsertItem(int index, Thumbnail item) { base.InsertItem(index, item); Owner?.Invalidate(); }
        protected override void RemoveItem(int index) { base.RemoveItem(index); Owner?.Invalidate(); }
    }

    public class ThumbnailLoadEventArgs : EventArgs
    {
        public ThumbnailLoadEventArgs(string fileName, int frame) { FileName = fileName; }
        public string FileName { get; }
        public AtalaImage Image { get; set; }
    }

    /// <summary>A scrolling grid of thumbnails with their captions.</summary>
    public class ThumbnailView : ScrollableControl
    {
        public ThumbnailView()
        {
            Items = new ThumbnailCollection { Owner = this };
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.ResizeRedraw | ControlStyles.UserPaint | ControlStyles.SupportsTransparentBackColor, true);
            AutoScroll = true;
        }

        public event EventHandler<ThumbnailLoadEventArgs> BeforeThumbnailLoad;

        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public ThumbnailCollection Items { get; }
        public Size ThumbnailSize { get => thumbSize; set { thumbSize = value; Invalidate(); } }
        Size thumbSize = new Size(100, 100);
        public Margin Margins { get; set; } = new Margin(4, 4, 4, 4);
        public DragDropMode DragDropMode { get; set; }
        public bool AutoDragDrop { get; set; }
        public bool Asynchronous { get; set; }
        public bool EnableMouseWheel { get; set; }
        public int MaxWorkerThreads { get; set; }
        public Color DragSelectionColor { get; set; }
        public Color HighlightBackgroundColor { get; set; }
        public Color HighlightTextColor { get; set; }
        public string LoadErrorMessage { get; set; }
        public Color SelectionRectangleBackColor { get; set; }
        public DashStyle SelectionRectangleDashStyle { get; set; }
        public Color SelectionRectangleLineColor { get; set; }
        public System.Drawing.Image ThumbnailBackground { get; set; }
        public Point ThumbnailOffset { get; set; }

        /// <summary>The thumbnail's image: the handler's, else the file scaled down.</summary>
        AtalaImage Load(Thumbnail t)
        {
            var e = new ThumbnailLoadEventArgs(t.FilePath, t.Frame);
            BeforeThumbnailLoad?.Invoke(this, e);
            var img = e.Image;
            try { if (img == null) img = new AtalaImage(t.FilePath, t.Frame, null); }
            catch (Exception) { return null; }
            double z = Math.Min(1, Math.Min((double)thumbSize.Width / img.Width, (double)thumbSize.Height / img.Height));
            if (z >= 1) return img;
            using (img) return new ResampleCommand(new Size(Math.Max(1, (int)(img.Width * z)), Math.Max(1, (int)(img.Height * z)))).Apply(img).Image;
        }

        Size CellSize { get { return new Size(thumbSize.Width + Margins.Left + Margins.Right, thumbSize.Height + Margins.Top + Margins.Bottom + Font.Height); } }

        // The item whose cell is at a point of the view (the last item past the end), or -1.
        int IndexAt(Point p)
        {
            var cell = CellSize;
            int cols = Math.Max(1, ClientSize.Width / cell.Width);
            int col = (p.X - AutoScrollPosition.X) / cell.Width, row = (p.Y - AutoScrollPosition.Y) / cell.Height;
            if (col < 0 || row < 0 || Items.Count == 0) return -1;
            return Math.Min(row * cols + Math.Min(col, cols - 1), Items.Count - 1);
        }

        // With AutoDragDrop, an item dragged onto another item's cell moves to that place.
        int dragFrom = -1;
        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            dragFrom = AutoDragDrop && e.Button == MouseButtons.Left ? IndexAt(e.Location) : -1;
        }
        protected override void OnMouseUp(MouseEventArgs e)
        {
            base.OnMouseUp(e);
            int to = dragFrom < 0 ? -1 : IndexAt(e.Location);
            if (to >= 0 && to != dragFrom)
            {
                var t = Items[dragFrom];
                Items.RemoveAt(dragFrom);
                Items.Insert(to, t);
            }
            dragFrom = -1;
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            int cellW = CellSize.Width, cellH = CellSize.Height;
            int cols = Math.Max(1, ClientSize.Width / cellW);
            AutoScrollMinSize = new Size(0, (Items.Count + cols - 1) / cols * cellH);
            for (int i = 0; i < Items.Count; i++)
            {
                var cell = new Rectangle(i % cols * cellW + AutoScrollPosition.X, i / cols * cellH + AutoScrollPosition.Y, cellW, cellH);
                if (!cell.IntersectsWith(e.ClipRectangle)) continue;
                var t = Items[i];
                if (t.Image == null) t.Image = Load(t);
                if (t.Image != null)
                    e.Graphics.DrawImage(t.Image.Bitmap, cell.X + Margins.Left + (thumbSize.Width - t.Image.Width) / 2, cell.Y + Margins.Top + (thumbSize.Height - t.Image.Height) / 2, t.Image.Width, t.Image.Height);
                TextRenderer.DrawText(e.Graphics, t.Text, Font, new Rectangle(cell.X, cell.Bottom - Font.Height - Margins.Bottom, cellW, Font.Height), ForeColor);
            }
        }
    }
}
