// Stands in for DevExpress.XtraBars.Ribbon's GalleryControl (its gallery, groups, items, custom-draw and click events):
// a scrolling Windows Forms control that lays the items out as tiles of the gallery's image size, asks the caller to
// draw or supply each item's image, draws image and caption, and checks an item when it is clicked.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.XtraBars.Ribbon.Gallery;

namespace DevExpress.XtraBars.Ribbon.Gallery
{
    public enum ItemCheckMode { None, SingleCheck, Multiple, SingleInGroup, MultipleInGroup }
    public enum GalleryScrollMode { Smooth }
    public enum ShowScrollBar { Auto }

    public class GalleryControlGallery : BaseGallery
    {
        internal GalleryControl Control;
        protected override void Changed() { Control?.Relayout(); }
    }
}

namespace DevExpress.XtraBars.Ribbon
{
    public enum RibbonItemStyles { SmallWithText = 2 }

    public delegate void GalleryItemCustomDrawEventHandler(object sender, GalleryItemCustomDrawEventArgs e);
    public class GalleryItemCustomDrawEventArgs : EventArgs
    {
        public GalleryItemCustomDrawEventArgs(GalleryItem item, Graphics graphics, Rectangle bounds) { Item = item; Bounds = bounds; }
        public GalleryItem Item { get; }
        public Rectangle Bounds { get; }
        public bool Handled { get; set; }
    }



    public class GalleryItem
    {
        bool isChecked;
        internal GalleryItemGroup Group;
        public GalleryItem() { }
        public GalleryItem(GalleryItem source)
        {
            Image = source.Image; Caption = source.Caption; Description = source.Description;
            ImageIndex = source.ImageIndex; Tag = source.Tag; Hint = source.Hint; Visible = source.Visible; isChecked = source.isChecked;
        }
        public GalleryItem(Image image, string caption, string description) { Image = image; Caption = caption; Description = description; }
        public GalleryItem(Image image, Image hoverImage, string caption, string description, int imageIndex, int hoverImageIndex, object tag, string hint)
            : this(image, caption, description)
        { ImageIndex = imageIndex; Tag = tag; Hint = hint; }
        public GalleryItem(Image image, Image hoverImage, string caption, string description, int imageIndex, int hoverImageIndex, object tag, string hint, bool itemChecked)
            : this(image, hoverImage, caption, description, imageIndex, hoverImageIndex, tag, hint)
        { isChecked = itemChecked; }
        public GalleryItem(Image image, Image hoverImage, string caption, string description, int imageIndex, int hoverImageIndex, object tag, string hint, bool visible, bool itemChecked)
            : this(image, hoverImage, caption, description, imageIndex, hoverImageIndex, tag, hint, itemChecked)
        { Visible = visible; }

        public Image Image { get; set; }
        public string Caption { get; set; }
        public string Description { get; set; }
        public int ImageIndex { get; set; } = -1;
        public object Tag { get; set; }
        public string Hint { get; set; }
        public bool Visible { get; set; } = true;
        public BaseGallery Gallery => Group?.Gallery;
        public bool Checked
        {
            get { return isChecked; }
            set { if (isChecked == value) return; isChecked = value; Gallery?.RaiseChanged(); }
        }
    }

    public class GalleryItemCollection : Collection<GalleryItem>
    {
        readonly GalleryItemGroup group;
        internal GalleryItemCollection(GalleryItemGroup group) { this.group = group; }
        protected override void InsertItem(int index, GalleryItem item) { item.Group = group; base.InsertItem(index, item); group.Gallery?.RaiseChanged(); }
        protected override void RemoveItem(int index) { base.RemoveItem(index); group.Gallery?.RaiseChanged(); }
        protected override void ClearItems() { base.ClearItems(); group.Gallery?.RaiseChanged(); }
    }

    public class GalleryItemGroup
    {
        internal BaseGallery Gallery;
        public GalleryItemGroup() { Items = new GalleryItemCollection(this); }
        public string Caption { get; set; }
        public bool Visible { get; set; } = true;
        public GalleryItemCollection Items { get; }
    }

    public class GalleryItemGroupCollection : Collection<GalleryItemGroup>
    {
        readonly BaseGallery gallery;
        internal GalleryItemGroupCollection(BaseGallery gallery) { this.gallery = gallery; }
        protected override void InsertItem(int index, GalleryItemGroup group) { group.Gallery = gallery; base.InsertItem(index, group); gallery.RaiseChanged(); }
        protected override void RemoveItem(int index) { base.RemoveItem(index); gallery.RaiseChanged(); }
        protected override void ClearItems() { base.ClearItems(); gallery.RaiseChanged(); }
    }

    public class BaseGallery
    {
        Size imageSize = new Size(64, 64);
        public BaseGallery() { Groups = new GalleryItemGroupCollection(this); }
        public event GalleryItemCustomDrawEventHandler CustomDrawItemImage;
        public GalleryItemGroupCollection Groups { get; }
        public Size ImageSize { get { return imageSize; } set { imageSize = value; Changed(); } }
        public Size HoverImageSize { get; set; }
        public DevExpress.Utils.Drawing.ImageLayoutMode ItemImageLayout { get; set; }
        public bool ShowItemText { get; set; }
        public bool AllowHoverImages { get; set; }
        public bool FixedHoverImageSize { get; set; } = true;
        public bool UseOptimizedScrolling { get; set; }
        public bool AllowMarqueeSelection { get; set; }
        public bool AutoFitColumns { get; set; } = true;
        public bool AllowFilter { get; set; }
        public ItemCheckMode ItemCheckMode { get; set; }
        public GalleryScrollMode ScrollMode { get; set; }
        public ShowScrollBar ShowScrollBar { get; set; }
        public object Images { get; set; }
        internal List<GalleryItem> GetAllItems() { return Groups.SelectMany(g => g.Items).ToList(); }

        internal void RaiseChanged() { Changed(); }
        protected virtual void Changed() { }
                internal bool OnCustomDraw(GalleryItemCustomDrawEventArgs e) { CustomDrawItemImage?.Invoke(this, e); return e.Handled; }
        internal void OnItemClick(GalleryItem item)
        {
            if (ItemCheckMode != ItemCheckMode.None)
            {
                bool multiple = ItemCheckMode == ItemCheckMode.Multiple || ItemCheckMode == ItemCheckMode.MultipleInGroup;
                if (!multiple)
                    foreach (var other in GetAllItems()) if (other != item && (ItemCheckMode < ItemCheckMode.SingleInGroup || other.Group == item.Group)) other.Checked = false;
                item.Checked = multiple || ItemCheckMode == ItemCheckMode.SingleCheck ? !item.Checked : true;
            }
        }
    }

    public class GalleryControl : ScrollableControl, ISupportInitialize
    {
        const int Gap = 4, CaptionHeight = 18;
        readonly List<Tuple<Rectangle, GalleryItem, GalleryItemGroup>> tiles = new List<Tuple<Rectangle, GalleryItem, GalleryItemGroup>>();

        public GalleryControl()
        {
            Gallery = new GalleryControlGallery { Control = this };
            AutoScroll = true;
            DoubleBuffered = true;
            BackColor = SystemColors.Window;
            SetStyle(ControlStyles.ResizeRedraw | ControlStyles.Selectable, true);
        }

        public GalleryControlGallery Gallery { get; }
        public int DesignGalleryGroupIndex { get; set; }
        public int DesignGalleryItemIndex { get; set; }
        public object StyleController { get; set; }
        public void BeginInit() { }
        public void EndInit() { Relayout(); }

        protected override void OnControlAdded(ControlEventArgs e) { base.OnControlAdded(e); if (e.Control is GalleryControlClient) e.Control.Visible = false; }

        internal void Relayout()
        {
            tiles.Clear();
            var g = Gallery;
            int cellW = g.ImageSize.Width + 2 * Gap, cellH = g.ImageSize.Height + 2 * Gap + (g.ShowItemText ? CaptionHeight : 0);
            int columns = Math.Max(1, (ClientSize.Width - Gap) / Math.Max(1, cellW));
            int y = Gap;
            foreach (var group in g.Groups.Where(x => x.Visible))
            {
                if (!string.IsNullOrEmpty(group.Caption)) { tiles.Add(Tuple.Create(new Rectangle(0, y, ClientSize.Width, CaptionHeight), (GalleryItem)null, group)); y += CaptionHeight; }
                int col = 0;
                foreach (var item in group.Items.Where(i => i.Visible))
                {
                    tiles.Add(Tuple.Create(new Rectangle(Gap + col * cellW, y, cellW, cellH), item, group));
                    if (++col == columns) { col = 0; y += cellH; }
                }
                if (col > 0) y += cellH;
            }
            AutoScrollMinSize = new Size(0, y);
            Invalidate();
        }

        protected override void OnResize(EventArgs e) { base.OnResize(e); Relayout(); }

        Rectangle Shifted(Rectangle r) { r.Offset(AutoScrollPosition); return r; }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            var g = Gallery;
            foreach (var t in tiles)
            {
                var r = Shifted(t.Item1);
                if (!r.IntersectsWith(e.ClipRectangle)) continue;
                if (t.Item2 == null)
                {
                    e.Graphics.FillRectangle(SystemBrushes.Control, r);
                    TextRenderer.DrawText(e.Graphics, t.Item3.Caption, new Font(Font, FontStyle.Bold), r, ForeColor, TextFormatFlags.VerticalCenter);
                    continue;
                }
                var item = t.Item2;
                if (item.Checked) e.Graphics.FillRectangle(SystemBrushes.Highlight, r);
                var imageRect = new Rectangle(r.X + Gap, r.Y + Gap, g.ImageSize.Width, g.ImageSize.Height);
                if (!g.OnCustomDraw(new GalleryItemCustomDrawEventArgs(item, e.Graphics, imageRect)))
                {
                    var img = item.Image ?? BarManager.ImageAt(g.Images, item.ImageIndex);
                    if (img != null)
                    {
                        float scale = Math.Min((float)imageRect.Width / img.Width, (float)imageRect.Height / img.Height);
                        if (scale > 1 && g.ItemImageLayout != DevExpress.Utils.Drawing.ImageLayoutMode.ZoomInside) scale = 1;
                        int w = (int)(img.Width * scale), h = (int)(img.Height * scale);
                        e.Graphics.DrawImage(img, imageRect.X + (imageRect.Width - w) / 2, imageRect.Y + (imageRect.Height - h) / 2, w, h);
                    }
                }
                if (g.ShowItemText)
                    TextRenderer.DrawText(e.Graphics, item.Caption, Font, new Rectangle(r.X, imageRect.Bottom, r.Width, CaptionHeight),
                        item.Checked ? SystemColors.HighlightText : ForeColor, TextFormatFlags.HorizontalCenter | TextFormatFlags.EndEllipsis);
            }
        }

        GalleryItem ItemAt(Point p) { return tiles.FirstOrDefault(t => t.Item2 != null && Shifted(t.Item1).Contains(p))?.Item2; }

        protected override void OnMouseClick(MouseEventArgs e)
        {
            base.OnMouseClick(e);
            Focus();
            var item = ItemAt(e.Location);
            if (item != null) Gallery.OnItemClick(item);
        }

    }

    [ToolboxItem(false)]
    public class GalleryControlClient : Control
    {
        public GalleryControl GalleryControl { get; set; }
    }
}
