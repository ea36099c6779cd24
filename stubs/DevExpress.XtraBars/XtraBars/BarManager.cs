// Stands in for DevExpress.XtraBars.BarManager, Bar, BarDockControl, PopupMenu and the bar-and-docking controllers:
// the manager turns each bar into a Windows Forms MenuStrip/ToolStrip/StatusStrip inside its dock controls, handles
// item shortcuts and keeps a plain layout (bar visibility) in the registry or an XML file, where the visibility of the
// joined DockManager's panels goes with it.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using System.Xml.Linq;
using DevExpress.LookAndFeel;
using DevExpress.Utils;
using DevExpress.XtraEditors.Repository;
using Microsoft.Win32;

namespace DevExpress.XtraBars
{
    public class BarManager : Component, ISupportInitialize
    {
        Control form;
        bool built, initializing;

        public BarManager() { Bars = new Bars(this); Items = new BarItems(this); }
        public BarManager(IContainer container) : this() { container?.Add(this); }

        public event LayoutAllowEventHandler BeforeLoadLayout;
        public event LayoutUpgadeEventHandler LayoutUpgrade;

        public Bars Bars { get; }
        public BarItems Items { get; }
        public BarDockControls DockControls { get; } = new BarDockControls();
        public BarManagerCategoryCollection Categories { get; } = new BarManagerCategoryCollection();
        public RepositoryItemCollection RepositoryItems { get; } = new RepositoryItemCollection();
        public object Images { get; set; }
        public object LargeImages { get; set; }
        public Bar MainMenu { get; set; }
        public Bar StatusBar { get; set; }
        public int MaxItemId { get; set; }
        public BarAndDockingController Controller { get; set; }
        public object DockManager { get; set; }
        public ToolTipController ToolTipController { get; set; }
        public bool AllowCustomization { get; set; } = true;
        public bool AllowMoveBarOnToolbar { get; set; } = true;
        public bool AllowShowToolbarsPopup { get; set; } = true;
        public bool CloseButtonAffectAllTabs { get; set; } = true;
        public string RegistryPath { get; set; }
        public BarMdiMenuMergeStyle MdiMenuMergeStyle { get; set; }
        public string LayoutVersion { get; set; } = "";

        public Control Form
        {
            get { return form; }
            set
            {
                form = value;
                if (form == null) return;
                form.HandleCreated += (s, e) => Build();
                if (!initializing) Build();
            }
        }

        public void BeginInit() { initializing = true; }
        public void EndInit() { initializing = false; Build(); }

        internal static Image ImageAt(object images, int index)
        {
            if (index < 0) return null;
            if (images is ImageList list) return index < list.Images.Count ? list.Images[index] : null;
            if (images is ImageCollection coll) return coll[index];
            return null;
        }

        internal static void Fill(ToolStripItemCollection target, BarItemLinkCollection links, bool inMenu)
        {
            foreach (var old in target.Cast<ToolStripItem>().ToArray()) old.Dispose();
            target.Clear();
            foreach (var link in links)
            {
                if (link.BeginGroup && target.Count > 0) target.Add(new ToolStripSeparator());
                var view = link.Item.MakeView(link, inMenu);
                // An edit item whose paint style shows its caption has it as a label before its box.
                if (link.Item is BarEditItem && link.PaintStyle != BarItemPaintStyle.Standard && view.Available) target.Add(new ToolStripLabel(link.Caption));
                target.Add(view);
            }
        }

        void Build()
        {
            if (built || initializing || form == null || Bars.Count == 0) return;
            built = true;
            foreach (BarDockControl dc in DockControls)
            {
                if (dc.Parent == null) { form.Controls.Add(dc); dc.SendToBack(); }
            }
            foreach (var bar in Bars.OrderByDescending(b => b.DockRow)) Place(bar);
            foreach (BarDockControl dc in DockControls) dc.FitToBars();
            if (form is Form f)
            {
                f.KeyPreview = true;
                if (MainMenu?.Strip is MenuStrip ms) f.MainMenuStrip = ms;
            }
            form.KeyDown += OnKeyDown;
        }

        void Place(Bar bar)
        {
            var strip = bar.CreateStrip(bar == MainMenu, bar == StatusBar);
            var dock = bar.DockStyle == BarDockStyle.Bottom ? DockStyle.Bottom : bar.DockStyle == BarDockStyle.Left ? DockStyle.Left
                : bar.DockStyle == BarDockStyle.Right ? DockStyle.Right : DockStyle.Top;
            strip.Dock = dock;
            Control target = DockControls.Cast<BarDockControl>().FirstOrDefault(d => d.Dock == dock) ?? form;
            target.Controls.Add(strip);
            if (target == form) strip.SendToBack();
        }

        void OnKeyDown(object sender, KeyEventArgs e)
        {
            foreach (var item in Items)
                if (item.ItemShortcut.Key == e.KeyData && e.KeyData != Keys.None && item.Enabled && item.Visibility != BarItemVisibility.Never)
                {
                    item.PerformClick();
                    e.Handled = e.SuppressKeyPress = true;
                    return;
                }
        }

        public void SaveLayoutToRegistry(string path)
        {
            if (string.IsNullOrEmpty(path)) return;
            using (var key = Registry.CurrentUser.CreateSubKey(path.Trim('\\')))
            {
                key.SetValue("LayoutVersion", LayoutVersion ?? "");
                foreach (var bar in Bars) key.SetValue(bar.BarName ?? bar.Text ?? "", bar.Visible ? "1" : "0");
            }
        }
        public void RestoreLayoutFromRegistry(string path)
        {
            if (string.IsNullOrEmpty(path)) return;
            using (var key = Registry.CurrentUser.OpenSubKey(path.Trim('\\')))
            {
                if (key == null) return;
                var values = key.GetValueNames().ToDictionary(n => n, n => Convert.ToString(key.GetValue(n)));
                Apply(values);
            }
        }
        public void SaveToRegistry(string path) { SaveLayoutToRegistry(path); }
        public void RestoreFromRegistry(string path) { RestoreLayoutFromRegistry(path); }
        public void SaveLayoutToXml(string xmlFile) { SaveLayout().Save(xmlFile); }
        public void SaveToXml(string xmlFile) { SaveLayoutToXml(xmlFile); }
        public void RestoreLayoutFromXml(string xmlFile) { if (File.Exists(xmlFile)) Restore(XDocument.Load(xmlFile)); }

        // The dock panels of the DockManager joined to this manager; their layout is saved with the bars'.
        IEnumerable<Docking.DockPanel> DockPanels()
        {
            return (DockManager as Docking.DockManager)?.Panels ?? new Docking.DockPanelCollection();
        }

        XDocument SaveLayout()
        {
            return new XDocument(new XElement("BarManagerLayout", new XAttribute("LayoutVersion", LayoutVersion ?? ""),
                Bars.Select(b => new XElement("Bar", new XAttribute("Name", b.BarName ?? b.Text ?? ""), new XAttribute("Visible", b.Visible ? "1" : "0"))),
                DockPanels().Select(p => new XElement("DockPanel", new XAttribute("Name", p.Name), new XAttribute("Visible", p.Visibility == Docking.DockVisibility.Visible ? "1" : "0")))));
        }

        void Restore(XDocument doc)
        {
            var values = doc.Root.Elements("Bar").ToDictionary(e => (string)e.Attribute("Name"), e => (string)e.Attribute("Visible"));
            values["LayoutVersion"] = (string)doc.Root.Attribute("LayoutVersion") ?? "";
            var panels = doc.Root.Elements("DockPanel").ToDictionary(e => (string)e.Attribute("Name"), e => (string)e.Attribute("Visible"));
            Apply(values, panels);
        }

        void Apply(Dictionary<string, string> values, Dictionary<string, string> panels = null)
        {
            string previous;
            values.TryGetValue("LayoutVersion", out previous);
            var allow = new LayoutAllowEventArgs(previous ?? "");
            BeforeLoadLayout?.Invoke(this, allow);
            if (!allow.Allow) return;
            foreach (var bar in Bars)
            {
                string v;
                if (values.TryGetValue(bar.BarName ?? bar.Text ?? "", out v)) bar.Visible = v == "1";
            }
            if (panels != null)
                foreach (var panel in DockPanels())
                {
                    string v;
                    if (panels.TryGetValue(panel.Name, out v)) panel.Visibility = v == "1" ? Docking.DockVisibility.Visible : Docking.DockVisibility.Hidden;
                }
            if ((previous ?? "") != (LayoutVersion ?? "")) LayoutUpgrade?.Invoke(this, new LayoutUpgadeEventArgs(previous ?? ""));
        }
    }

    public class Bars : Collection<Bar>
    {
        readonly BarManager manager;
        internal Bars(BarManager manager) { this.manager = manager; }
        public void AddRange(Bar[] bars) { foreach (var b in bars) Add(b); }
        protected override void InsertItem(int index, Bar bar) { bar.Manager = manager; base.InsertItem(index, bar); }
    }

    public class BarItems : Collection<BarItem>
    {
        readonly BarManager manager;
        internal BarItems(BarManager manager) { this.manager = manager; }
        public void AddRange(BarItem[] items) { foreach (var i in items) Add(i); }
        protected override void InsertItem(int index, BarItem item)
        {
            if (Contains(item)) return;
            item.Manager = manager;
            base.InsertItem(index, item);
        }
    }

    public class BarDockControls : CollectionBase
    {
        public int Add(BarDockControl control) { return List.Add(control); }
    }

    public class BarManagerCategoryCollection : Collection<BarManagerCategory>
    {
        public void AddRange(BarManagerCategory[] categories) { foreach (var c in categories) Add(c); }
    }

    public class OptionsBar
    {
        public bool AllowQuickCustomization { get; set; } = true;
        public bool DisableCustomization { get; set; }
        public bool DisableClose { get; set; }
        public bool DrawDragBorder { get; set; } = true;
        public bool DrawSizeGrip { get; set; }
        public bool MultiLine { get; set; }
        public bool RotateWhenVertical { get; set; } = true;
        public bool UseWholeRow { get; set; }
        public bool AllowRename { get; set; }
    }

    [ToolboxItem(false)]
    public class Bar : Component
    {
        bool visible = true;
        public Bar() { ItemLinks = new BarItemLinkCollection(this); LinksPersistInfo = new LinksInfo(ItemLinks); ItemLinks.Changed += (s, e) => Refill(); }
        public Bar(BarManager manager) : this() { manager?.Bars.Add(this); }
        public Bar(BarManager manager, string name) : this(manager) { BarName = name; Text = name; }

        public BarManager Manager { get; set; }
        public string BarName { get; set; }
        public string Text { get; set; }
        public BarDockStyle DockStyle { get; set; } = BarDockStyle.Top;
        public BarCanDockStyle CanDockStyle { get; set; } = BarCanDockStyle.All;
        public int DockCol { get; set; }
        public int DockRow { get; set; }
        public int Offset { get; set; }
        public int BarItemHorzIndent { get; set; }
        public Point FloatLocation { get; set; }
        public Size FloatSize { get; set; }
        public OptionsBar OptionsBar { get; } = new OptionsBar();
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public BarItemLinkCollection ItemLinks { get; }
        public LinksInfo LinksPersistInfo { get; }
        internal ToolStrip Strip { get; private set; }
        bool inMenu;

        public bool Visible
        {
            get { return visible; }
            set
            {
                visible = value;
                if (Strip != null) { Strip.Visible = value; (Strip.Parent as BarDockControl)?.FitToBars(); }
            }
        }

        public void BeginUpdate() { Strip?.SuspendLayout(); }
        public void EndUpdate() { Strip?.ResumeLayout(); }

        internal ToolStrip CreateStrip(bool mainMenu, bool statusBar)
        {
            inMenu = mainMenu;
            Strip = mainMenu ? new MenuStrip() : statusBar ? new StatusStrip() : new ToolStrip();
            Strip.Name = BarName;
            Strip.Tag = this;
            Strip.Text = Text;
            Strip.Visible = visible;
            if (!OptionsBar.DrawDragBorder || mainMenu) Strip.GripStyle = ToolStripGripStyle.Hidden;
            if (Appearance.Options.UseFont) Strip.Font = Appearance.Font;
            Refill();
            return Strip;
        }

        void Refill()
        {
            if (Strip == null) return;
            BarManager.Fill(Strip.Items, ItemLinks, inMenu);
            (Strip.Parent as BarDockControl)?.FitToBars();
        }
    }

    [ToolboxItem(false)]
    public class BarDockControl : Panel
    {
        public BarDockControl() { CausesValidation = false; }
        public AppearanceObject Appearance { get; } = new AppearanceObject();

        internal void FitToBars()
        {
            var strips = Controls.OfType<ToolStrip>().Where(s => (s.Tag as Bar)?.Visible != false).ToList();
            if (Dock == DockStyle.Top || Dock == DockStyle.Bottom) Height = strips.Sum(s => s.PreferredSize.Height);
            else if (Dock == DockStyle.Left || Dock == DockStyle.Right) Width = strips.Sum(s => s.PreferredSize.Width);
        }
    }

    public class PopupMenu : Component, ISupportInitialize
    {
        readonly ContextMenuStrip menu = new ContextMenuStrip();
        public PopupMenu() { ItemLinks = new BarItemLinkCollection(this); LinksPersistInfo = new LinksInfo(ItemLinks); }
        public PopupMenu(IContainer container) : this() { container?.Add(this); }

        public event EventHandler Popup;
        public BarManager Manager { get; set; }
        public string Name { get; set; }
        public BarItemLinkCollection ItemLinks { get; }
        public LinksInfo LinksPersistInfo { get; }

        public void BeginInit() { }
        public void EndInit() { }

        public void ShowPopup(Point p)
        {
            BarManager.Fill(menu.Items, ItemLinks, true);
            Popup?.Invoke(this, EventArgs.Empty);
            menu.Show(p);
        }
        protected override void Dispose(bool disposing) { if (disposing) menu.Dispose(); base.Dispose(disposing); }
    }

    public class BarAndDockingController : Component, ISupportInitialize
    {
        public BarAndDockingController() { }
        public BarAndDockingController(IContainer container) : this() { container?.Add(this); }
        public UserLookAndFeel LookAndFeel { get; } = new UserLookAndFeel();
        public BarManagerProperties PropertiesBar { get; } = new BarManagerProperties();
        public void BeginInit() { }
        public void EndInit() { }
    }

    public class BarManagerProperties
    {
        public bool AllowLinkLighting { get; set; } = true;
    }

    public class DefaultBarAndDockingController : Component
    {
        public DefaultBarAndDockingController() { }
        public DefaultBarAndDockingController(IContainer container) : this() { container?.Add(this); }
        public BarAndDockingController Controller { get; } = new BarAndDockingController();
    }
}
