// Stands in for DevExpress.XtraLayout (LayoutControl, its groups, items, empty space and tabbed groups, and the
// layout enums): a Windows Forms panel that puts each item's control where the designer code placed the item, draws the
// item captions beside them, and shows one page of a tabbed group at a time.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.XtraLayout.Utils;

namespace DevExpress.XtraLayout.Utils
{
    public enum LayoutVisibility { Always, Never }
    public enum LayoutType { Horizontal }
}

namespace DevExpress.XtraLayout
{
    public enum TextAlignModeItem { AutoSize, CustomSize }
    public enum TextAlignMode { AutoSize }
    public enum SizeConstraintsType { SupportHorzAlignment, Custom }
    public enum ExpandButtonLocation { }

    public class BaseLayoutItem : Component, ISupportInitialize
    {
        public void BeginInit() { }
        public void EndInit() { }
        LayoutVisibility visibility;
        bool shown;
        public event EventHandler Shown;
        internal void SetShown(bool value)
        {
            if (shown == value) return;
            shown = value;
            if (value) Shown?.Invoke(this, EventArgs.Empty);
        }
        public string Name { get; set; }
        public string Text { get; set; } = "";
        public string CustomizationFormText { get; set; }
        public Point Location { get; set; }
        public Size Size { get; set; }
        public Size MinSize { get; set; }
        public Size MaxSize { get; set; }
        public bool TextVisible { get; set; } = true;
        public Size TextSize { get; set; }
        public Locations TextLocation { get; set; }
        public bool AllowHide { get; set; } = true;
        public bool AllowHotTrack { get; set; }
        public LayoutControlGroup Parent { get; internal set; }
        public virtual LayoutControl Owner => Parent?.Owner;
        public bool Visible => visibility != LayoutVisibility.Never && (Parent == null || Parent.Visible);
        public LayoutVisibility Visibility
        {
            get { return visibility; }
            set { visibility = value; Owner?.Relayout(); }
        }
    }

    public class LayoutControlItem : BaseLayoutItem
    {
        Control control;
        public LayoutControlItem() { }
        public Control Control { get { return control; } set { control = value; Owner?.Relayout(); } }
        public int TextToControlDistance { get; set; } = 5;
        public TextAlignModeItem TextAlignMode { get; set; }
        public SizeConstraintsType SizeConstraintsType { get; set; }
        public ContentAlignment ControlAlignment { get; set; }
    }

    public class EmptySpaceItem : BaseLayoutItem
    {
        public EmptySpaceItem() { TextVisible = false; }
    }


    public class LayoutGroupItemCollection : Collection<BaseLayoutItem>
    {
        readonly LayoutControlGroup owner;
        internal LayoutGroupItemCollection(LayoutControlGroup owner) { this.owner = owner; }
        public void AddRange(BaseLayoutItem[] items) { foreach (var i in items) Add(i); }
        protected override void InsertItem(int index, BaseLayoutItem item)
        {
            item.Parent = owner;
            base.InsertItem(index, item);
            owner.Owner?.Relayout();
        }
    }

    public class OptionsItemText
    {
        public TextAlignMode TextAlignMode { get; set; }
    }

    public class LayoutControlGroup : BaseLayoutItem
    {
        internal LayoutControl OwnerControl;
        internal TabbedControlGroup ParentTabbed;
        public LayoutControlGroup() { Items = new LayoutGroupItemCollection(this); }
        public override LayoutControl Owner => OwnerControl ?? base.Owner ?? ParentTabbed?.Owner;
        public LayoutGroupItemCollection Items { get; }
        public bool GroupBordersVisible { get; set; } = true;
        public ExpandButtonLocation ExpandButtonLocation { get; set; }
        public LayoutType DefaultLayoutType { get; set; }
    }

    public class TabbedGroupPageCollection : Collection<LayoutControlGroup>
    {
        readonly TabbedControlGroup owner;
        internal TabbedGroupPageCollection(TabbedControlGroup owner) { this.owner = owner; }
        public void AddRange(BaseLayoutItem[] pages) { foreach (LayoutControlGroup p in pages) Add(p); }
        protected override void InsertItem(int index, LayoutControlGroup page) { page.ParentTabbed = owner; base.InsertItem(index, page); }
    }

    public class TabbedControlGroup : BaseLayoutItem
    {
        int selected;
        public TabbedControlGroup() { TabPages = new TabbedGroupPageCollection(this); }
        public TabbedGroupPageCollection TabPages { get; }
        public int SelectedTabPageIndex
        {
            get { return selected; }
            set
            {
                if (selected == value) return;
                selected = value;
                Owner?.Relayout();
            }
        }
        public LayoutControlGroup SelectedTabPage
        {
            get { return selected >= 0 && selected < TabPages.Count ? TabPages[selected] : null; }
            set { SelectedTabPageIndex = TabPages.IndexOf(value); }
        }
    }



    public class LayoutControl : Panel, ISupportInitialize
    {
        const int GroupCaption = 22, GroupIndent = 5, TabHeader = 22;
        LayoutControlGroup root;
        readonly List<Tuple<Rectangle, string, bool>> captions = new List<Tuple<Rectangle, string, bool>>();
        readonly List<Tuple<Rectangle, TabbedControlGroup, int>> tabHeaders = new List<Tuple<Rectangle, TabbedControlGroup, int>>();
        bool initializing, relayouting;
        // Controls that the layout itself hid (their item is not shown, or is one of the HiddenItems); only these are shown
        // again, so a control that the code hides stays hidden.
        readonly HashSet<Control> hiddenByLayout = new HashSet<Control>();

        public LayoutControl() { Root = new LayoutControlGroup { GroupBordersVisible = false, TextVisible = false }; DoubleBuffered = true; }

        public LayoutControlGroup Root
        {
            get { return root; }
            set { root = value; if (root != null) root.OwnerControl = this; Relayout(); }
        }
        public List<BaseLayoutItem> HiddenItems { get; } = new List<BaseLayoutItem>();
        public OptionsItemText OptionsItemText { get; } = new OptionsItemText();
        public event EventHandler HideCustomization;

        public void BeginInit() { initializing = true; }
        public void EndInit() { initializing = false; Relayout(); }
        public void SaveLayoutToRegistry(string path) { }
        public void RestoreLayoutFromRegistry(string path) { }

        protected override void OnControlAdded(ControlEventArgs e) { base.OnControlAdded(e); Relayout(); }

        static IEnumerable<BaseLayoutItem> AllItems(LayoutControlGroup group)
        {
            if (group == null) yield break;
            foreach (var item in group.Items)
            {
                yield return item;
                if (item is LayoutControlGroup g) foreach (var i in AllItems(g)) yield return i;
                if (item is TabbedControlGroup t) foreach (var page in t.TabPages) { yield return page; foreach (var i in AllItems(page)) yield return i; }
            }
        }

        internal void Relayout()
        {
            if (initializing || relayouting || root == null) return;
            relayouting = true;
            captions.Clear();
            tabHeaders.Clear();
            var shown = new HashSet<Control>();
            try
            {
                Place(root, Point.Empty, true, shown);
                foreach (var item in AllItems(root).Concat(HiddenItems).OfType<LayoutControlItem>())
                    if (item.Control != null && !shown.Contains(item.Control) && hiddenByLayout.Add(item.Control)) item.Control.Visible = false;
            }
            finally { relayouting = false; }
            Invalidate();
        }

        void Place(LayoutControlGroup group, Point origin, bool visible, HashSet<Control> shown)
        {
            foreach (var item in group.Items)
            {
                bool show = visible && item.Visibility != LayoutVisibility.Never && !HiddenItems.Contains(item);
                var bounds = new Rectangle(origin.X + item.Location.X, origin.Y + item.Location.Y, item.Size.Width, item.Size.Height);
                if (item is LayoutControlItem ci && ci.Control != null)
                {
                    var cb = bounds;
                    if (ci.TextVisible && !string.IsNullOrEmpty(ci.Text))
                    {
                        var ts = ci.TextSize.IsEmpty ? TextRenderer.MeasureText(ci.Text, Font) : ci.TextSize;
                        if (ci.TextLocation == Locations.Top)
                        {
                            if (show) captions.Add(Tuple.Create(new Rectangle(cb.X, cb.Y, cb.Width, ts.Height), ci.Text, false));
                            cb = new Rectangle(cb.X, cb.Y + ts.Height + 2, cb.Width, cb.Height - ts.Height - 2);
                        }
                        else
                        {
                            int w = ts.Width + ci.TextToControlDistance;
                            if (show) captions.Add(Tuple.Create(new Rectangle(cb.X, cb.Y, ts.Width, cb.Height), ci.Text, false));
                            cb = new Rectangle(cb.X + w, cb.Y, cb.Width - w, cb.Height);
                        }
                    }
                    if (ci.Control.Parent != this) Controls.Add(ci.Control);
                    ci.Control.Bounds = cb;
                    if (show && shown.Add(ci.Control) && hiddenByLayout.Remove(ci.Control)) ci.Control.Visible = true;
                }
                else if (item is LayoutControlGroup g)
                {
                    g.SetShown(show);
                    var inner = bounds.Location;
                    if (g.GroupBordersVisible)
                    {
                        if (show) captions.Add(Tuple.Create(bounds, g.TextVisible ? g.Text : "", true));
                        inner.Offset(GroupIndent, g.TextVisible ? GroupCaption : GroupIndent);
                    }
                    Place(g, inner, show, shown);
                }
                else if (item is TabbedControlGroup t)
                {
                    int x = bounds.X;
                    for (int i = 0; i < t.TabPages.Count; i++)
                    {
                        var text = t.TabPages[i].Text ?? "";
                        int w = TextRenderer.MeasureText(text, Font).Width + 12;
                        if (show) tabHeaders.Add(Tuple.Create(new Rectangle(x, bounds.Y, w, TabHeader), t, i));
                        x += w;
                    }
                    if (show) captions.Add(Tuple.Create(new Rectangle(bounds.X, bounds.Y + TabHeader, bounds.Width, bounds.Height - TabHeader), "", true));
                    for (int i = 0; i < t.TabPages.Count; i++)
                    {
                        t.TabPages[i].SetShown(show && i == t.SelectedTabPageIndex);
                        Place(t.TabPages[i], new Point(bounds.X + GroupIndent, bounds.Y + TabHeader + GroupIndent), show && i == t.SelectedTabPageIndex, shown);
                    }
                }
            }
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            foreach (var c in captions)
            {
                if (c.Item3)
                {
                    var r = c.Item1;
                    r.Width -= 1; r.Height -= 1;
                    e.Graphics.DrawRectangle(SystemPens.ControlDark, r);
                    if (!string.IsNullOrEmpty(c.Item2)) TextRenderer.DrawText(e.Graphics, c.Item2, new Font(Font, FontStyle.Bold), new Point(r.X + 4, r.Y + 4), ForeColor);
                }
                else TextRenderer.DrawText(e.Graphics, c.Item2, Font, c.Item1, ForeColor, TextFormatFlags.VerticalCenter | TextFormatFlags.Left);
            }
            foreach (var h in tabHeaders)
            {
                bool active = h.Item2.SelectedTabPageIndex == h.Item3;
                var r = h.Item1;
                if (active) e.Graphics.FillRectangle(SystemBrushes.Window, r);
                e.Graphics.DrawRectangle(SystemPens.ControlDark, r.X, r.Y, r.Width - 1, r.Height - 1);
                TextRenderer.DrawText(e.Graphics, h.Item2.TabPages[h.Item3].Text, Font, r, ForeColor, TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter);
            }
        }

        protected override void OnMouseClick(MouseEventArgs e)
        {
            base.OnMouseClick(e);
            var hit = tabHeaders.FirstOrDefault(h => h.Item1.Contains(e.Location));
            if (hit != null) hit.Item2.SelectedTabPageIndex = hit.Item3;
        }
    }
}

namespace DevExpress.XtraLayout.Converter
{
    public class LayoutConverter : Component
    {
        public LayoutConverter() { }
        public LayoutConverter(IContainer container) : this() { container?.Add(this); }
    }
}
