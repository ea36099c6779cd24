// Stands in for DevExpress.XtraEditors.BaseControl/BaseEdit: a Control that hosts one Windows Forms control, keeps
// the EditValue, raises EditValueChanging/EditValueChanged and passes the hosted control's input events on.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.XtraEditors.Repository;

namespace DevExpress.XtraEditors
{
    public class BaseControl : Control
    {
        ToolTipController toolTipController;
        string toolTip;
        SuperToolTip superTip;
        public ToolTipController ToolTipController { get { return toolTipController; } set { toolTipController = value; ApplyToolTip(); } }
        public string ToolTip { get { return toolTip; } set { toolTip = value; ApplyToolTip(); } }
        public string ToolTipTitle { get; set; }
        public ToolTipIconType ToolTipIconType { get; set; }
        public SuperToolTip SuperTip { get { return superTip; } set { superTip = value; ApplyToolTip(); } }
        public object StyleController { get; set; }

        void ApplyToolTip()
        {
            string text = !string.IsNullOrEmpty(toolTip) ? toolTip : superTip?.ToString();
            if (string.IsNullOrEmpty(text)) return;
            var c = toolTipController ?? ToolTipController.DefaultController;
            c.SetToolTip(this, text);
            foreach (Control child in Controls) c.SetToolTip(child, text);
        }
    }

    [DefaultEvent("EditValueChanged")]
    public class BaseEdit : BaseControl, ISupportInitialize
    {
        RepositoryItem properties;
        object editValue;
        protected bool Syncing;
        protected Control Inner;

        public BaseEdit()
        {
            SetStyle(ControlStyles.Selectable, true);
            Size = DefaultEditSize;
        }

        protected virtual Size DefaultEditSize => new Size(100, 20);
        protected virtual RepositoryItem CreateRepositoryItem() { return new RepositoryItem(); }

        public RepositoryItem Properties
        {
            get
            {
                if (properties == null)
                {
                    properties = CreateRepositoryItem();
                    properties.OwnerEdit = this;
                    properties.PropertiesChanged += (s, e) => OnPropertiesChanged();
                    properties.Appearance.Changed += (s, e) => ApplyAppearance();
                }
                return properties;
            }
        }

        public event EventHandler EditValueChanged { add { Properties.EditValueChanged += value; } remove { Properties.EditValueChanged -= value; } }

        [Bindable(true)]
        public virtual object EditValue { get { return editValue; } set { SetEditValue(value, true); } }
        public bool EditorContainsFocus => ContainsFocus;
        public object MenuManager { get; set; }

        public override string Text
        {
            get { return Inner != null ? Inner.Text : Properties.GetDisplayText(editValue); }
            set { if (Inner != null) Inner.Text = value; else EditValue = value; }
        }

        public override Color BackColor { get { return base.BackColor; } set { base.BackColor = value; if (Inner != null) Inner.BackColor = value; } }
        public override Color ForeColor { get { return base.ForeColor; } set { base.ForeColor = value; if (Inner != null) Inner.ForeColor = value; } }

        protected void SetEditValue(object value, bool updateDisplay)
        {
            if (Equals(value, editValue)) { if (updateDisplay) SyncDisplay(); return; }
            editValue = value;
            if (updateDisplay) SyncDisplay();
            OnEditValueChanged();
        }

        protected virtual void OnEditValueChanged()
        {
            Properties.RaiseEditValueChanged(this, EventArgs.Empty);
        }

        void SyncDisplay()
        {
            if (Inner == null) { Invalidate(); return; }
            Syncing = true;
            try { UpdateDisplay(); } finally { Syncing = false; }
        }

        // Puts EditValue into the hosted control.
        protected virtual void UpdateDisplay() { }
        // Takes the Properties' settings into the hosted control.
        protected virtual void ApplyProperties() { }

        protected virtual void OnPropertiesChanged()
        {
            if (Inner == null) return;
            Syncing = true;
            try { ApplyProperties(); UpdateDisplay(); } finally { Syncing = false; }
        }

        void ApplyAppearance()
        {
            Properties.Appearance.ApplyTo(this);
            if (Inner != null) Properties.Appearance.ApplyTo(Inner);
        }

        // Hosts a Windows Forms control as the editor's face; the outer control raises its input events.
        protected void Host(Control inner)
        {
            Inner = inner;
            inner.Dock = DockStyle.Fill;
            inner.KeyDown += (s, e) => OnKeyDown(e);
            inner.KeyUp += (s, e) => OnKeyUp(e);
            inner.KeyPress += (s, e) => OnKeyPress(e);
            inner.Click += (s, e) => OnClick(e);
            inner.DoubleClick += (s, e) => OnDoubleClick(e);
            inner.MouseDown += (s, e) => OnMouseDown(e);
            inner.MouseUp += (s, e) => OnMouseUp(e);
            inner.MouseMove += (s, e) => OnMouseMove(e);
            inner.MouseEnter += (s, e) => OnMouseEnter(e);
            inner.MouseLeave += (s, e) => OnMouseLeave(e);
            inner.MouseWheel += (s, e) => OnMouseWheel(e);
            inner.TextChanged += (s, e) => OnTextChanged(e);
            Controls.Add(inner);
            OnPropertiesChanged();
            ApplyAppearance();
        }

        protected override void OnGotFocus(EventArgs e) { base.OnGotFocus(e); Inner?.Focus(); }
        protected override void OnKeyDown(KeyEventArgs e)
        {
            base.OnKeyDown(e); Properties.RaiseKeyDown(this, e);
        }
        protected override void OnEnabledChanged(EventArgs e) { base.OnEnabledChanged(e); if (Inner != null) Inner.Enabled = Enabled; }

        public virtual void BeginInit() { Properties.BeginInit(); }
        public virtual void EndInit() { Properties.EndInit(); }
    }
}
