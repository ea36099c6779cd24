// Stands in for DevExpress.XtraNavBar (NavBarControl, groups, items, links, group control containers, hit info and
// LinkClicked): a scrolling Windows Forms control that draws each group's header and its links, hosts a group's control
// container, expands a group when its header is clicked and raises LinkClicked when a link is clicked.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using DevExpress.Utils;

namespace DevExpress.XtraNavBar
{
    public enum NavBarGroupStyle { SmallIconsText, ControlContainer }
    public enum NavBarImage { Large }
    public enum SkinExplorerBarViewScrollStyle { ScrollBar }

    public delegate void NavBarLinkEventHandler(object sender, NavBarLinkEventArgs e);
    public class NavBarLinkEventArgs : EventArgs
    {
        public NavBarLinkEventArgs(NavBarItemLink link) { Link = link; }
        public NavBarItemLink Link { get; }
    }


    public class NavBarHitInfo
    {
        public NavBarGroup Group { get; internal set; }
        public NavBarItemLink Link { get; internal set; }
        public bool InLink => Link != null;
    }

    public abstract class NavElement : Component
    {
        string caption = "";
        internal NavBarControl navBar;
        internal NavBarControl NavBar => navBar;
        public string Name { get; set; }
        public string Caption { get { return caption; } set { caption = value ?? ""; navBar?.Rebuild(); } }
        public string Hint { get; set; }
        public object Tag { get; set; }
        public bool Visible { get; set; } = true;
        public Image SmallImage { get; set; }
        public int SmallImageIndex { get; set; } = -1;
        public int LargeImageIndex { get; set; } = -1;
    }

    public class NavBarItem : NavElement
    {
        public NavBarItem() { }
        public bool Enabled { get; set; } = true;
    }

    public class NavBarItemLink : IDisposable
    {
        internal NavBarItemLink(NavBarItem item) { Item = item; }
        public NavBarItem Item { get; }
        public NavBarGroup Group { get; internal set; }
        public string Caption => Item.Caption;
        public void Dispose() { Group?.ItemLinks.Remove(this); }
    }

    public class NavLinkCollection : CollectionBase
    {
        readonly NavBarGroup group;
        internal NavLinkCollection(NavBarGroup group) { this.group = group; }
        public event CollectionChangeEventHandler CollectionChanged;
        public NavBarItemLink this[int index] => (NavBarItemLink)List[index];
        public NavBarItemLink Add(NavBarItem item)
        {
            var link = new NavBarItemLink(item) { Group = group };
            if (group.NavBar != null && !group.NavBar.Items.Contains(item)) group.NavBar.Items.Add(item);
            List.Add(link);
            return link;
        }
        public void Remove(NavBarItemLink link) { if (List.Contains(link)) List.Remove(link); }

        public void SortByCaption()
        {
            var sorted = InnerList.Cast<NavBarItemLink>().OrderBy(l => l.Caption, StringComparer.CurrentCultureIgnoreCase).ToList();
            InnerList.Clear();
            InnerList.AddRange(sorted);
            group.NavBar?.Rebuild();
        }

        protected override void OnInsertComplete(int index, object value)
        {
            group.NavBar?.Rebuild();
            CollectionChanged?.Invoke(this, new CollectionChangeEventArgs(CollectionChangeAction.Add, value));
        }
        protected override void OnRemoveComplete(int index, object value)
        {
            var link = (NavBarItemLink)value;
            link.Group = null;
            group.NavBar?.Rebuild();
            CollectionChanged?.Invoke(this, new CollectionChangeEventArgs(CollectionChangeAction.Remove, value));
        }
        protected override void OnClearComplete()
        {
            group.NavBar?.Rebuild();
            CollectionChanged?.Invoke(this, new CollectionChangeEventArgs(CollectionChangeAction.Refresh, null));
        }
    }

    public class NavBarGroup : NavElement
    {
        bool expanded;
        public NavBarGroup() { ItemLinks = new NavLinkCollection(this); }
        public NavLinkCollection ItemLinks { get; }
        public NavBarGroupStyle GroupStyle { get; set; }
        public NavBarImage GroupCaptionUseImage { get; set; }
        public NavBarGroupControlContainer ControlContainer { get; set; }
        public int GroupClientHeight { get; set; } = 100;
        public bool Expanded { get { return expanded; } set { expanded = value; navBar?.Rebuild(); } }
    }

    public class NavGroupCollection : CollectionBase
    {
        readonly NavBarControl owner;
        internal NavGroupCollection(NavBarControl owner) { this.owner = owner; }
        public NavBarGroup this[int index] => (NavBarGroup)List[index];
        public int Add(NavBarGroup group) { return List.Add(group); }
        public void AddRange(NavBarGroup[] groups) { foreach (var g in groups) Add(g); }
        protected override void OnInsertComplete(int index, object value)
        {
            var g = (NavBarGroup)value;
            g.navBar = owner;
            foreach (NavBarItemLink l in g.ItemLinks) if (!owner.Items.Contains(l.Item)) owner.Items.Add(l.Item);
            owner.Rebuild();
        }
        protected override void OnRemoveComplete(int index, object value) { owner.Rebuild(); }
        protected override void OnClearComplete() { owner.Rebuild(); }
    }

    public class NavItemCollection : CollectionBase
    {
        readonly NavBarControl owner;
        internal NavItemCollection(NavBarControl owner) { this.owner = owner; }
        public int Add(NavBarItem item) { item.navBar = owner; return List.Add(item); }
        public bool Contains(NavBarItem item) { return List.Contains(item); }
    }

    public class NavBarAppearances
    {
        public AppearanceObject Background { get; } = new AppearanceObject();
    }

    public class OptionsNavPane
    {
        public int ExpandedWidth { get; set; }
    }

    [ToolboxItem(false)]
    public class NavBarGroupControlContainer : Panel
    {
    }

    public class NavBarControl : ScrollableControl, ISupportInitialize
    {
        const int HeaderHeight = 24, LinkHeight = 20;
        NavBarGroup activeGroup;
        NavBarItemLink selectedLink;
        bool initializing;
        readonly List<Tuple<Rectangle, NavBarGroup, NavBarItemLink>> areas = new List<Tuple<Rectangle, NavBarGroup, NavBarItemLink>>();

        public NavBarControl()
        {
            Groups = new NavGroupCollection(this);
            Items = new NavItemCollection(this);
            AutoScroll = true;
            DoubleBuffered = true;
            SetStyle(ControlStyles.ResizeRedraw | ControlStyles.Selectable, true);
        }

        public event NavBarLinkEventHandler LinkClicked;

        public NavGroupCollection Groups { get; }
        public NavItemCollection Items { get; }
        public NavBarAppearances Appearance { get; } = new NavBarAppearances();
        public OptionsNavPane OptionsNavPane { get; } = new OptionsNavPane();
        public object SmallImages { get; set; }
        public object LargeImages { get; set; }
        public bool AllowSelectedLink { get; set; }
        public string ContentButtonHint { get; set; }
        public SkinExplorerBarViewScrollStyle SkinExplorerBarViewScrollStyle { get; set; }
        public object View { get; set; }

        public NavBarGroup ActiveGroup
        {
            get { return activeGroup; }
            set
            {
                if (activeGroup == value) return;
                activeGroup = value;
                if (value != null && !value.Expanded) value.Expanded = true;
                Rebuild();
            }
        }

        public NavBarItemLink SelectedLink
        {
            get { return selectedLink; }
            set { selectedLink = value; Invalidate(); }
        }

        public void BeginInit() { initializing = true; }
        public void EndInit() { initializing = false; Rebuild(); }
        public void BeginUpdate() { initializing = true; }
        public void EndUpdate() { initializing = false; Rebuild(); }

        public NavBarHitInfo CalcHitInfo(Point p)
        {
            var hit = new NavBarHitInfo();
            var area = areas.FirstOrDefault(a => Offset(a.Item1).Contains(p));
            if (area != null)
            {
                hit.Group = area.Item2;
                hit.Link = area.Item3;
            }
            return hit;
        }

        Rectangle Offset(Rectangle r) { r.Offset(AutoScrollPosition); return r; }

        Image ImageOf(NavElement e)
        {
            if (e.SmallImage != null) return e.SmallImage;
            var list = SmallImages;
            int index = e.SmallImageIndex;
            if (list is ImageList il) return index >= 0 && index < il.Images.Count ? il.Images[index] : null;
            if (list is ImageCollection ic) return ic[index];
            return null;
        }

        internal void Rebuild()
        {
            if (initializing) return;
            areas.Clear();
            int y = 0, width = ClientSize.Width;
            foreach (NavBarGroup g in Groups)
            {
                if (g.ControlContainer != null && g.ControlContainer.Parent != this) Controls.Add(g.ControlContainer);
                if (!g.Visible) { if (g.ControlContainer != null) g.ControlContainer.Visible = false; continue; }
                areas.Add(Tuple.Create(new Rectangle(0, y, width, HeaderHeight), g, (NavBarItemLink)null));
                y += HeaderHeight;
                bool open = g.Expanded;
                if (g.ControlContainer != null)
                {
                    g.ControlContainer.Visible = open;
                    if (open)
                    {
                        g.ControlContainer.Bounds = new Rectangle(AutoScrollPosition.X, y + AutoScrollPosition.Y, width, g.GroupClientHeight);
                        y += g.GroupClientHeight;
                    }
                    continue;
                }
                if (!open) continue;
                foreach (NavBarItemLink link in g.ItemLinks)
                {
                    if (!link.Item.Visible) continue;
                    areas.Add(Tuple.Create(new Rectangle(0, y, width, LinkHeight), g, link));
                    y += LinkHeight;
                }
            }
            AutoScrollMinSize = new Size(0, y);
            Invalidate();
        }

        protected override void OnResize(EventArgs e) { base.OnResize(e); Rebuild(); }
        protected override void OnScroll(ScrollEventArgs se) { base.OnScroll(se); Rebuild(); }
        protected override void OnMouseWheel(MouseEventArgs e) { base.OnMouseWheel(e); Rebuild(); }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            var back = Appearance.Background.Options.UseBackColor ? Appearance.Background.BackColor : BackColor;
            e.Graphics.Clear(back);
            foreach (var a in areas)
            {
                var r = Offset(a.Item1);
                if (a.Item3 == null)
                {
                    e.Graphics.FillRectangle(a.Item2 == activeGroup ? SystemBrushes.ActiveCaption : SystemBrushes.Control, r);
                    e.Graphics.DrawRectangle(SystemPens.ControlDark, r.X, r.Y, r.Width - 1, r.Height - 1);
                    TextRenderer.DrawText(e.Graphics, a.Item2.Caption, new Font(Font, FontStyle.Bold), new Rectangle(r.X + 6, r.Y, r.Width - 12, r.Height), SystemColors.ControlText, TextFormatFlags.VerticalCenter | TextFormatFlags.EndEllipsis);
                }
                else
                {
                    if (AllowSelectedLink && a.Item3 == selectedLink) e.Graphics.FillRectangle(SystemBrushes.Highlight, r);
                    var img = ImageOf(a.Item3.Item);
                    if (img != null) e.Graphics.DrawImage(img, r.X + 8, r.Y + 2, 16, 16);
                    var color = AllowSelectedLink && a.Item3 == selectedLink ? SystemColors.HighlightText : ForeColor;
                    TextRenderer.DrawText(e.Graphics, a.Item3.Caption, Font, new Rectangle(r.X + 28, r.Y, r.Width - 30, r.Height), color, TextFormatFlags.VerticalCenter | TextFormatFlags.EndEllipsis);
                }
            }
        }

        protected override void OnMouseClick(MouseEventArgs e)
        {
            base.OnMouseClick(e);
            if (e.Button != MouseButtons.Left) return;
            var hit = CalcHitInfo(e.Location);
            if (hit.InLink) PerformLinkClick(hit.Link);
            else if (hit.Group != null)
            {
                bool expand = !hit.Group.Expanded;
                hit.Group.Expanded = expand;
                if (expand) ActiveGroup = hit.Group;
            }
        }

        internal void PerformLinkClick(NavBarItemLink link)
        {
            if (!link.Item.Enabled) return;
            if (AllowSelectedLink) SelectedLink = link;
            var e = new NavBarLinkEventArgs(link);
            LinkClicked?.Invoke(this, e);
        }
    }
}

namespace DevExpress.XtraNavBar.ViewInfo
{
    public class BaseViewInfoRegistrator { }
    public class SkinNavigationPaneViewInfoRegistrator : BaseViewInfoRegistrator { }
}
