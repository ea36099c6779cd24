// Stands in for the DevExpress.XtraBars bar items (BarItem and its kinds, links, LinkPersistInfo, shortcuts, enums and
// event args): each item keeps its caption, glyph, state and tag and shows as one Windows Forms ToolStripItem per link.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.Repository;

namespace DevExpress.XtraBars
{
    public enum BarButtonStyle { Default, Check, CheckDropDown }
    public enum BarItemPaintStyle { Standard, Caption, CaptionGlyph }
    public enum BarItemVisibility { Always, Never, OnlyInCustomizing, OnlyInRuntime, OnlyInMenus }
    public enum BarDockStyle { Left, Top, Right, Bottom }
    [Flags] public enum BarCanDockStyle { Bottom = 16, All = 63 }
    [Flags] public enum BarLinkUserDefines { None = 0, Caption = 1, PaintStyle = 4, Width = 8, KeyTip = 32 }
    public enum BarStaticItemSize { Content, Spring }
    public enum BarMdiMenuMergeStyle { Never }

    public delegate void ItemClickEventHandler(object sender, ItemClickEventArgs e);
    public class ItemClickEventArgs : EventArgs
    {
        public ItemClickEventArgs(BarItem item, BarItemLink link) { Item = item; }
        public BarItem Item { get; }
    }


    public delegate void BarCustomDrawEventHandler(object sender, BarCustomDrawEventArgs e);
    public class BarCustomDrawEventArgs : EventArgs
    {
        public Graphics Graphics { get; }
        public Rectangle Bounds { get; }
        public bool Handled { get; set; }
    }

    public class BarShortcut
    {
        public static readonly BarShortcut Empty = new BarShortcut(Keys.None);
        public BarShortcut(Keys key) { Key = key; }
        public Keys Key { get; }
        public bool IsExist => Key != Keys.None;
        public override string ToString() => Key == Keys.None ? "" : new KeysConverter().ConvertToString(Key);
    }

    public class Strings : Collection<string>
    {
        // Callers that import this namespace reach Visual Basic's Strings.Left through this name.
        public static string Left(string str, int length) { return Microsoft.VisualBasic.Strings.Left(str, length); }
        public void AddRange(object[] items) { foreach (var s in items) Add(Convert.ToString(s)); }
    }

    public class LinkPersistInfo
    {
        public LinkPersistInfo(BarItem item) : this(item, false) { }
        public LinkPersistInfo(BarItem item, bool beginGroup) { Item = item; BeginGroup = beginGroup; }
        public LinkPersistInfo(BarLinkUserDefines userDefine, BarItem item, BarItemPaintStyle paintStyle) : this(item, false)
        { UserDefine = userDefine; PaintStyle = paintStyle; }
        public LinkPersistInfo(BarLinkUserDefines userDefine, bool actAsButtonGroup, BarItem item, bool beginGroup) : this(item, beginGroup)
        { UserDefine = userDefine; }
        public LinkPersistInfo(BarLinkUserDefines userDefine, BarItem item, string caption, bool beginGroup, bool mostRecentlyUsed, bool visible, int width)
            : this(item, beginGroup)
        { UserDefine = userDefine; Caption = caption; Visible = visible; Width = width; }
        public LinkPersistInfo(BarLinkUserDefines userDefine, BarItem item, string caption, bool beginGroup, bool mostRecentlyUsed, bool visible, int width,
            Image glyph, BarItemPaintStyle paintStyle, string keyTip = "", string dropDownKeyTip = "")
            : this(userDefine, item, caption, beginGroup, mostRecentlyUsed, visible, width)
        { PaintStyle = paintStyle; }
        public BarItem Item { get; set; }
        public bool BeginGroup { get; set; }
        public BarLinkUserDefines UserDefine { get; set; }
        public string Caption { get; set; }
        public bool Visible { get; set; } = true;
        public int Width { get; set; }
        public BarItemPaintStyle PaintStyle { get; set; }
    }

    public class LinksInfo : Collection<LinkPersistInfo>
    {
        readonly BarItemLinkCollection links;
        internal LinksInfo(BarItemLinkCollection links) { this.links = links; }
        public void AddRange(LinkPersistInfo[] infos) { foreach (var i in infos) Add(i); }
        protected override void InsertItem(int index, LinkPersistInfo info)
        {
            base.InsertItem(index, info);
            if (info.Item == null) return;
            var link = links.Add(info.Item);
            link.BeginGroup = info.BeginGroup;
            link.Visible = info.Visible;
            if ((info.UserDefine & BarLinkUserDefines.PaintStyle) != 0) link.UserPaintStyle = info.PaintStyle;
            if ((info.UserDefine & BarLinkUserDefines.Caption) != 0) link.UserCaption = info.Caption;
            if ((info.UserDefine & BarLinkUserDefines.Width) != 0) link.Width = info.Width;
        }
        protected override void ClearItems() { base.ClearItems(); links.Clear(); }
    }

    public class BarItemLink
    {
        internal BarItemLink(BarItem item, BarItemLinkCollection owner) { Item = item; }
        public BarItem Item { get; }
        public bool BeginGroup { get; set; }
        public bool Visible { get; set; } = true;
        public int Width { get; set; }
        internal BarItemPaintStyle? UserPaintStyle { get; set; }
        internal string UserCaption { get; set; }
        public BarItemPaintStyle PaintStyle => UserPaintStyle ?? Item.PaintStyle;
        public string Caption { get { return UserCaption ?? Item.Caption; } set { UserCaption = value; } }
    }

    public class BarItemLinkCollection : Collection<BarItemLink>
    {
        internal BarItemLinkCollection(object owner) { }
        internal event EventHandler Changed;
        public BarItemLink Add(BarItem item)
        {
            var link = new BarItemLink(item, this);
            Add(link);
            return link;
        }
        protected override void InsertItem(int index, BarItemLink link) { base.InsertItem(index, link); link.Item.LinkList.Add(link); Changed?.Invoke(this, EventArgs.Empty); }
        protected override void RemoveItem(int index) { this[index].Item.LinkList.Remove(this[index]); base.RemoveItem(index); Changed?.Invoke(this, EventArgs.Empty); }
        protected override void ClearItems() { foreach (var l in this) l.Item.LinkList.Remove(l); base.ClearItems(); Changed?.Invoke(this, EventArgs.Empty); }
    }

    public class BarItemLinkReadOnlyCollection : ReadOnlyCollection<BarItemLink>
    {
        internal BarItemLinkReadOnlyCollection(IList<BarItemLink> list) : base(list) { }
    }

    [ToolboxItem(false)]
    public class BarItem : Component
    {
        string caption = "", hint;
        Image glyph;
        bool enabled = true;
        BarItemVisibility visibility;
        int imageIndex = -1;
        internal readonly List<BarItemLink> LinkList = new List<BarItemLink>();
        internal readonly List<ToolStripItem> Views = new List<ToolStripItem>();

        public event ItemClickEventHandler ItemClick;
        public event ItemClickEventHandler ItemPress;

        public BarManager Manager { get; set; }
        public string Name { get; set; }
        public int Id { get; set; }
        public object Tag { get; set; }
        public Guid CategoryGuid { get; set; }
        public string Description { get; set; }
        public BarShortcut ItemShortcut { get; set; } = BarShortcut.Empty;
        public BarItemPaintStyle PaintStyle { get; set; }
        public BarItemBorderStyle Border { get; set; }
        public int Width { get; set; }
        public bool ShowCaptionOnBar { get; set; }
        public object SuperTip { get; set; }
        public Image LargeGlyph { get; set; }
        public int LargeImageIndex { get; set; } = -1;
        public BarItemLinkReadOnlyCollection Links => new BarItemLinkReadOnlyCollection(LinkList);

        public string Caption { get { return caption; } set { caption = value ?? ""; UpdateViews(); } }
        public string Hint { get { return hint; } set { hint = value; UpdateViews(); } }
        public Image Glyph { get { return glyph; } set { glyph = value; UpdateViews(); } }
        public int ImageIndex { get { return imageIndex; } set { imageIndex = value; UpdateViews(); } }
        public bool Enabled { get { return enabled; } set { enabled = value; UpdateViews(); } }
        public BarItemVisibility Visibility { get { return visibility; } set { visibility = value; UpdateViews(); } }

        public void PerformClick() { OnClick(LinkList.Count > 0 ? LinkList[0] : null); }
        public void Reset() { }

        internal virtual void OnClick(BarItemLink link)
        {
            if (!enabled) return;
            var e = new ItemClickEventArgs(this, link);
            ItemPress?.Invoke(Manager ?? (object)this, e);
            ItemClick?.Invoke(Manager ?? (object)this, e);
        }

        internal Image DisplayImage(bool large)
        {
            if (large && LargeGlyph != null) return LargeGlyph;
            if (glyph != null) return glyph;
            if (Manager == null) return null;
            if (large && LargeImageIndex >= 0) return BarManager.ImageAt(Manager.LargeImages, LargeImageIndex) ?? BarManager.ImageAt(Manager.Images, imageIndex);
            return BarManager.ImageAt(Manager.Images, imageIndex);
        }

        internal virtual ToolStripItem CreateView(BarItemLink link, bool inMenu)
        {
            ToolStripItem view = inMenu ? new ToolStripMenuItem() : (ToolStripItem)new ToolStripButton();
            view.Click += (s, e) => OnClick(link);
            return view;
        }

        internal ToolStripItem MakeView(BarItemLink link, bool inMenu)
        {
            var view = CreateView(link, inMenu);
            view.Tag = link;
            view.Name = Name;
            Views.Add(view);
            view.Disposed += (s, e) => Views.Remove(view);
            UpdateView(view);
            return view;
        }

        protected void UpdateViews() { foreach (var v in Views.ToArray()) UpdateView(v); }

        internal virtual void UpdateView(ToolStripItem view)
        {
            var link = view.Tag as BarItemLink;
            bool inMenu = view.IsOnDropDown || view.Owner is MenuStrip;
            var style = link?.PaintStyle ?? PaintStyle;
            view.Text = link?.Caption ?? caption;
            view.ToolTipText = string.IsNullOrEmpty(hint) ? null : hint;
            view.Image = DisplayImage(this is BarLargeButtonItem && !inMenu);
            view.DisplayStyle = style == BarItemPaintStyle.Caption ? ToolStripItemDisplayStyle.Text
                : style == BarItemPaintStyle.CaptionGlyph || inMenu || view.Image == null || this is BarLargeButtonItem ? ToolStripItemDisplayStyle.ImageAndText
                : ToolStripItemDisplayStyle.Image;
            if (this is BarLargeButtonItem && !inMenu && view.DisplayStyle == ToolStripItemDisplayStyle.ImageAndText) view.TextImageRelation = TextImageRelation.ImageAboveText;
            view.Enabled = enabled;
            view.Available = (link == null || link.Visible) && (visibility == BarItemVisibility.Always || visibility == BarItemVisibility.OnlyInRuntime
                || visibility == BarItemVisibility.OnlyInMenus && inMenu);
            if (view is ToolStripMenuItem mi && ItemShortcut.IsExist) mi.ShortcutKeyDisplayString = ItemShortcut.ToString();
        }
    }

    public enum BarItemBorderStyle { }

    public class BarBaseButtonItem : BarItem
    {
        bool down;
        public event ItemClickEventHandler DownChanged;
        public BarButtonStyle ButtonStyle { get; set; }
        public int GroupIndex { get; set; }
        public bool AllowAllUp { get; set; }
        public bool Down
        {
            get { return down; }
            set
            {
                if (down == value) return;
                down = value;
                if (down && GroupIndex != 0 && Manager != null)
                    foreach (var other in Manager.Items)
                        if (other != this && other is BarBaseButtonItem b && b.GroupIndex == GroupIndex) b.Down = false;
                UpdateViews();
                // The item itself is the sender: 021's preview casts it to its button.
                DownChanged?.Invoke(this, new ItemClickEventArgs(this, null));
            }
        }

        internal override void OnClick(BarItemLink link)
        {
            if (!Enabled) return;
            if (ButtonStyle == BarButtonStyle.Check || ButtonStyle == BarButtonStyle.CheckDropDown || GroupIndex != 0)
                Down = GroupIndex != 0 && !AllowAllUp ? true : !down;
            base.OnClick(link);
        }

        internal override void UpdateView(ToolStripItem view)
        {
            base.UpdateView(view);
            if (view is ToolStripButton b) b.Checked = down;
            else if (view is ToolStripMenuItem m) m.Checked = down;
        }
    }

    public class BarButtonItem : BarBaseButtonItem
    {
        public BarButtonItem() { }
        public BarButtonItem(BarManager manager, string caption) { Caption = caption; manager?.Items.Add(this); }
    }

    // A large button is a button item: 021's preview takes its Compare button as a BarButtonItem.
    public class BarLargeButtonItem : BarButtonItem
    {
        public BarLargeButtonItem() { }
    }

    public class BarStaticItem : BarItem
    {
        public BarStaticItemSize AutoSize { get; set; }
        public StringAlignment TextAlignment { get; set; }
        public int LeftIndent { get; set; }
        public int RightIndent { get; set; }

        internal override ToolStripItem CreateView(BarItemLink link, bool inMenu)
        {
            var label = new ToolStripStatusLabel();
            label.Click += (s, e) => OnClick(link);
            return label;
        }

        internal override void UpdateView(ToolStripItem view)
        {
            base.UpdateView(view);
            if (view is ToolStripStatusLabel l)
            {
                l.TextAlign = TextAlignment == StringAlignment.Center ? ContentAlignment.MiddleCenter : TextAlignment == StringAlignment.Far ? ContentAlignment.MiddleRight : ContentAlignment.MiddleLeft;
                l.Spring = AutoSize == BarStaticItemSize.Spring;
            }
        }
    }

    public abstract class BarLinkContainerItem : BarItem
    {
        protected BarLinkContainerItem()
        {
            ItemLinks = new BarItemLinkCollection(this);
            LinksPersistInfo = new LinksInfo(ItemLinks);
        }
        public event BarCustomDrawEventHandler PaintMenuBar;
        public BarItemLinkCollection ItemLinks { get; }
        public LinksInfo LinksPersistInfo { get; }
        public AppearanceMenu MenuAppearance { get; } = new AppearanceMenu();
        public int MenuBarWidth { get; set; }
        public bool ShowMenuCaption { get; set; }

        internal override ToolStripItem CreateView(BarItemLink link, bool inMenu)
        {
            ToolStripDropDownItem view = inMenu ? new ToolStripMenuItem() : (ToolStripDropDownItem)new ToolStripDropDownButton();
            view.DropDown = new ToolStripDropDownMenu();
            view.DropDownOpening += (s, e) => { FillDropDown(view); };
            FillDropDown(view);
            return view;
        }

        internal virtual void FillDropDown(ToolStripDropDownItem view) { BarManager.Fill(view.DropDownItems, ItemLinks, true); }
    }

    public class AppearanceMenu
    {
        public AppearanceObject Menu { get; } = new AppearanceObject();
        public AppearanceObject MenuBar { get; } = new AppearanceObject();
        public AppearanceObject MenuCaption { get; } = new AppearanceObject();
    }

    public class BarCustomContainerItem : BarLinkContainerItem
    {
    }

    public class BarSubItem : BarCustomContainerItem
    {
        public BarSubItem() { }
    }

    public class BarListItem : BarLinkContainerItem
    {
        int itemIndex = -1;
        public Strings Strings { get; } = new Strings();
        public bool ShowNumbers { get; set; }
        public int ItemIndex { get { return itemIndex; } set { itemIndex = value; } }

        internal override ToolStripItem CreateView(BarItemLink link, bool inMenu)
        {
            ToolStripDropDownItem view = inMenu ? new ToolStripMenuItem() : (ToolStripDropDownItem)new ToolStripDropDownButton();
            view.DropDown = new ToolStripDropDownMenu();
            
            Fill(view, link);
            return view;
        }

        void Fill(ToolStripDropDownItem view, BarItemLink link)
        {
            view.DropDownItems.Clear();
            for (int i = 0; i < Strings.Count; i++)
            {
                int index = i;
                var entry = new ToolStripMenuItem((ShowNumbers ? "&" + (i + 1) + " " : "") + Strings[i]);
                entry.Click += (s, e) => OnListItemClick(index, link);
                view.DropDownItems.Add(entry);
            }
        }

        internal void OnListItemClick(int index, BarItemLink link)
        {
            itemIndex = index;
            base.OnClick(link);
        }

        internal override void OnClick(BarItemLink link) { }
    }

    public class BarEditItem : BarItem
    {
        object editValue;
        RepositoryItem edit;
        bool updating;
        public event EventHandler EditValueChanged;
        public RepositoryItem Edit { get { return edit; } set { edit = value; } }
        public bool AutoHideEdit { get; set; } = true;
        public bool AutoFillWidth { get; set; }
        public Ribbon.RibbonItemStyles RibbonStyle { get; set; }
        public bool CanOpenEdit { get; set; } = true;
        public object EditValue
        {
            get { return editValue; }
            set
            {
                if (Equals(editValue, value)) return;
                editValue = value;
                foreach (var v in Views)
                    if (v is ToolStripTextBox t && t.Text != Convert.ToString(value)) t.Text = Convert.ToString(value);
                    else if ((v as ToolStripControlHost)?.Control is BaseEdit e) e.EditValue = value;
                EditValueChanged?.Invoke(this, EventArgs.Empty);
            }
        }

        internal override ToolStripItem CreateView(BarItemLink link, bool inMenu)
        {
            int width = link.Width > 0 ? link.Width : Width;
            if (edit != null) return CreateEditor(width);
            var box = new ToolStripTextBox { Text = Convert.ToString(editValue) };
            // Mono's strip lays a hosted box out at its text's width: the width is held as the box's least and most size.
            if (width > 0) box.Control.MinimumSize = box.Control.MaximumSize = new Size(width, 0);
            box.TextChanged += (s, e) => { if (!updating) EditValue = box.Text; };
            box.KeyDown += (s, e) => { if (e.KeyCode == Keys.Enter) OnClick(link); };
            return box;
        }

        // The box of an item with a repository item is the editor of that item's kind (the one whose own Properties
        // are of its type), which takes the item's settings and events, so that these reach the program with the
        // editor as sender; its value is the bar item's.
        ToolStripItem CreateEditor(int width)
        {
            var kind = edit.GetType();
            Type editorType;
            while ((editorType = typeof(BaseEdit).Assembly.GetTypes().FirstOrDefault(t => typeof(BaseEdit).IsAssignableFrom(t)
                && t.GetProperty("Properties", BindingFlags.Public | BindingFlags.Instance | BindingFlags.DeclaredOnly)?.PropertyType == kind)) == null) kind = kind.BaseType;
            var editor = (BaseEdit)Activator.CreateInstance(editorType);
            EventHandler assign = (s, e) =>
            {
                editor.Properties.Assign(edit);
                editor.EditValueChanged += (s2, e2) => { if (!updating) EditValue = editor.EditValue; };
                editor.Properties.EndUpdate();
            };
            assign(null, null);
            edit.PropertiesChanged += assign;
            editor.Disposed += (s, e) => edit.PropertiesChanged -= assign;
            editor.EditValue = editValue;
            if (width > 0) editor.MinimumSize = editor.MaximumSize = new Size(width, editor.Height);
            return new EditorHost(editor);
        }

        // The caption shows on the label before the editor, not in it.
        class EditorHost : ToolStripControlHost
        {
            public EditorHost(Control editor) : base(editor) { }
            public override string Text { get { return ""; } set { } }
        }

        // The box shows the edit value, not the caption; redrawing it raises no EditValueChanged.
        internal override void UpdateView(ToolStripItem view)
        {
            updating = true;
            base.UpdateView(view);
            view.Text = Convert.ToString(editValue);
            view.DisplayStyle = ToolStripItemDisplayStyle.Text;
            updating = false;
        }
    }

    public class BarManagerCategory
    {
        public BarManagerCategory(string name, Guid guid) { }
    }
}
