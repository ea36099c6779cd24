// Stands in for DevExpress.XtraBars.Docking (DockManager, DockPanel, ControlContainer, FloatForm and their enums): a dock
// panel is a Windows Forms Panel with a caption, docked on its manager's form; a tabbed panel shows its child panels as
// tab pages; a floating panel shows in a small tool window.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using DevExpress.Utils;

namespace DevExpress.XtraBars.Docking
{
    public enum DockingStyle { Float, Top, Bottom, Left, Right, Fill }
    public enum DockVisibility { Visible, Hidden }


    public class DockPanelCollection : Collection<DockPanel>
    {
        public void AddRange(DockPanel[] panels) { foreach (var p in panels) Add(p); }
    }

    public class DockManager : Component, ISupportInitialize
    {
        Control form;
        bool initializing, placed;
        public DockManager() { }
        public DockManager(IContainer container) : this() { container?.Add(this); }


        public DockPanelCollection RootPanels { get; } = new DockPanelCollection();
        // Every panel placed by this manager, nested and hidden ones included.
        public DockPanelCollection Panels { get; } = new DockPanelCollection();
        public DockPanelCollection HiddenPanels { get; } = new DockPanelCollection();
        public StringCollectionEx TopZIndexControls { get; } = new StringCollectionEx();
        public object Images { get; set; }

        public Control Form
        {
            get { return form; }
            set { form = value; if (!initializing) Place(); }
        }

        public void BeginInit() { initializing = true; }
        public void EndInit() { initializing = false; Place(); }


        void Place()
        {
            if (placed || initializing || form == null) return;
            placed = true;
            foreach (var p in RootPanels.Reverse()) PlaceRoot(p);
            foreach (var p in HiddenPanels) { p.Visibility = DockVisibility.Hidden; PlaceRoot(p); }
            foreach (var p in RootPanels.Where(p => p.Dock == DockingStyle.Fill)) p.BringToFront();
            foreach (var bar in form.Controls.OfType<BarDockControl>().ToList()) bar.SendToBack();
        }

        void PlaceRoot(DockPanel p)
        {
            p.Manager = this;
            p.Arrange();
            if (p.Dock == DockingStyle.Float) return;
            form.Controls.Add(p);
            if (p.Dock != DockingStyle.Fill) p.SendToBack();
        }

        internal Form FormOf() { return form as Form ?? form?.FindForm(); }
    }

    public class StringCollectionEx : Collection<string>
    {
        public void AddRange(string[] items) { foreach (var s in items) Add(s); }
    }

    public class DockPanelOptions
    {
        public bool ShowAutoHideButton { get; set; } = true;
    }

    [ToolboxItem(false)]
    public class DockPanel : Panel
    {
        DockingStyle dock = DockingStyle.Left;
        DockVisibility visibility = DockVisibility.Visible;
        readonly Label caption = new Label { Dock = System.Windows.Forms.DockStyle.Top, Height = 20, TextAlign = ContentAlignment.MiddleLeft, BackColor = SystemColors.ActiveCaption, ForeColor = SystemColors.ActiveCaptionText };
        TabControl tabs;
        DockPanel tabOwner;
        FloatForm floatForm;
        bool arranged;

        public DockPanel() { }


        DockManager manager;
        public DockManager Manager
        {
            get { return manager; }
            internal set { manager = value; if (value != null && !value.Panels.Contains(this)) value.Panels.Add(this); }
        }
        public Guid ID { get; set; }
        public DockPanelOptions Options { get; } = new DockPanelOptions();
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public Size OriginalSize { get; set; }
        public Size FloatSize { get; set; } = new Size(200, 200);
        public Point FloatLocation { get; set; }
        public bool FloatVertical { get; set; }
        public bool Tabbed { get; set; }
        public int SavedIndex { get; set; }
        public string TabText { get; set; }
        public DockPanel ActiveChild { get; set; }
        public DockPanel ParentPanel => Parent as DockPanel ?? tabOwner;
        public ControlContainer ControlContainer => Controls.OfType<ControlContainer>().FirstOrDefault();

        public override string Text
        {
            get { return base.Text; }
            set { base.Text = value; caption.Text = value; }
        }

        public new DockingStyle Dock
        {
            get { return dock; }
            set { dock = value; if (arranged) ApplyDock(); }
        }

        public DockVisibility Visibility
        {
            get { return visibility; }
            set
            {
                if (visibility == value) return;
                visibility = value;
                ApplyVisibility();
            }
        }

        public new void Show() { Visibility = DockVisibility.Visible; if (ParentPanel?.tabs != null) ParentPanel.tabs.SelectedTab = Parent as TabPage; }
        public new void Hide() { Visibility = DockVisibility.Hidden; }

        internal void Arrange(bool showCaption = true)
        {
            if (arranged) return;
            arranged = true;
            var children = Controls.OfType<DockPanel>().ToList();
            foreach (var child in children) child.Manager = Manager;
            if (children.Count > 0 && Tabbed)
            {
                tabs = new TabControl { Dock = System.Windows.Forms.DockStyle.Fill };
                foreach (var child in children)
                {
                    child.Arrange(false);
                    child.tabOwner = this;
                    var page = new TabPage(child.TabText ?? child.Text);
                    child.SetDock(System.Windows.Forms.DockStyle.Fill);
                    page.Controls.Add(child);
                    tabs.TabPages.Add(page);
                    if (child.visibility == DockVisibility.Hidden) tabs.TabPages.Remove(page);
                }
                if (ActiveChild?.Parent is TabPage active && tabs.TabPages.Contains(active)) tabs.SelectedTab = active;
                Controls.Add(tabs);
            }
            else
            {
                for (int i = 0; i < children.Count; i++)
                {
                    children[i].Arrange();
                    bool last = i == children.Count - 1;
                    children[i].SetDock(last ? System.Windows.Forms.DockStyle.Fill : System.Windows.Forms.DockStyle.Top);
                    if (last) children[i].BringToFront(); else children[i].SendToBack();
                }
                var container = ControlContainer;
                if (container != null) { container.Dock = System.Windows.Forms.DockStyle.Fill; container.BringToFront(); }
            }
            if (showCaption) { Controls.Add(caption); caption.SendToBack(); }
            ApplyDock();
            ApplyVisibility();
        }

        void SetDock(System.Windows.Forms.DockStyle style) { base.Dock = style; }

        void ApplyDock()
        {
            if (Parent is TabPage) return;
            switch (dock)
            {
                case DockingStyle.Top: base.Dock = System.Windows.Forms.DockStyle.Top; break;
                case DockingStyle.Bottom: base.Dock = System.Windows.Forms.DockStyle.Bottom; break;
                case DockingStyle.Left: base.Dock = System.Windows.Forms.DockStyle.Left; break;
                case DockingStyle.Right: base.Dock = System.Windows.Forms.DockStyle.Right; break;
                case DockingStyle.Fill: base.Dock = System.Windows.Forms.DockStyle.Fill; break;
                default: base.Dock = System.Windows.Forms.DockStyle.Fill; break;
            }
            if (Appearance.Options.UseBackColor) BackColor = Appearance.BackColor;
        }

        void ApplyVisibility()
        {
            bool show = visibility != DockVisibility.Hidden;
            if (dock == DockingStyle.Float && Manager != null && Parent == null || floatForm != null)
            {
                if (show)
                {
                    if (floatForm == null || floatForm.IsDisposed)
                    {
                        floatForm = new FloatForm { Text = Text, ClientSize = FloatSize, Owner = Manager.FormOf() };
                        if (!FloatLocation.IsEmpty) { floatForm.StartPosition = FormStartPosition.Manual; floatForm.Location = FloatLocation; }
                        floatForm.Controls.Add(this);
                        floatForm.FormClosing += (s, e) => { if (e.CloseReason == CloseReason.UserClosing) { e.Cancel = true; Hide(); } };
                    }
                    base.Visible = true;
                    floatForm.Show();
                }
                else if (floatForm != null) floatForm.Hide();
                return;
            }
            base.Visible = show;
            if (Parent is TabPage page && ParentPanel?.tabs is TabControl t)
            {
                if (show && !t.TabPages.Contains(page)) t.TabPages.Add(page);
                else if (!show && t.TabPages.Contains(page)) t.TabPages.Remove(page);
            }
        }
    }

    [ToolboxItem(false)]
    public class ControlContainer : Panel
    {
    }

    public class FloatForm : Form
    {
        public FloatForm() { FormBorderStyle = FormBorderStyle.SizableToolWindow; ShowInTaskbar = false; StartPosition = FormStartPosition.CenterParent; }
    }
}
