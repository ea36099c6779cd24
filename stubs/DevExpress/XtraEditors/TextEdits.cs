// Stands in for the DevExpress text editors (TextEdit, ButtonEdit, MemoEdit, SpinEdit, CalcEdit, HyperLinkEdit) over
// a Windows Forms TextBox / NumericUpDown / LinkLabel.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraEditors.Repository;

namespace DevExpress.XtraEditors
{
    public class TextEdit : BaseEdit
    {
        public TextEdit() { Host(CreateInner()); }
        protected virtual Control CreateInner()
        {
            var t = new TextBox();
            t.TextChanged += (s, e) => { if (!Syncing) SetEditValue(ParseText(t.Text), false); };
            return t;
        }
        protected override RepositoryItem CreateRepositoryItem() { return new RepositoryItemTextEdit(); }
        public new RepositoryItemTextEdit Properties => (RepositoryItemTextEdit)base.Properties;
        protected TextBox TextBox => Inner as TextBox;

        // A numeric mask keeps a number as the value (of the type the value had before).
        object ParseText(string text)
        {
            if (Properties.Mask.MaskType != Mask.MaskType.Numeric) return text;
            decimal d;
            if (!decimal.TryParse(text, System.Globalization.NumberStyles.Any, Properties.Mask.Culture ?? System.Globalization.CultureInfo.CurrentCulture, out d))
                return string.IsNullOrEmpty(text) ? null : EditValue;
            var old = EditValue;
            return old is IConvertible && !(old is string) ? Convert.ChangeType(d, old.GetType()) : d;
        }

        protected override void UpdateDisplay()
        {
            object v = EditValue;
            bool numericMask = Properties.Mask.MaskType == Mask.MaskType.Numeric && v is IConvertible && !(v is string);
            string text = numericMask ? Convert.ToDecimal(v).ToString(Properties.Mask.EditMask, Properties.Mask.Culture ?? System.Globalization.CultureInfo.CurrentCulture)
                : ContainsFocus || v is string ? Convert.ToString(v) : Properties.GetDisplayText(v);
            if (Inner.Text != text) Inner.Text = text;
        }
        protected override void ApplyProperties()
        {
            var t = TextBox;
            if (t == null) return;
            t.ReadOnly = Properties.ReadOnly;
            t.MaxLength = Properties.MaxLength > 0 ? Properties.MaxLength : 32767;
            t.PasswordChar = Properties.PasswordChar;
            t.UseSystemPasswordChar = Properties.UseSystemPasswordChar;
            t.CharacterCasing = Properties.CharacterCasing;
            var h = Properties.Appearance.TextOptions.HAlignment;
            t.TextAlign = h == DevExpress.Utils.HorzAlignment.Far ? HorizontalAlignment.Right : h == DevExpress.Utils.HorzAlignment.Center ? HorizontalAlignment.Center : HorizontalAlignment.Left;
            t.BorderStyle = Properties.BorderStyle == BorderStyles.NoBorder ? System.Windows.Forms.BorderStyle.None : System.Windows.Forms.BorderStyle.Fixed3D;
        }

        public int SelectionStart { get { return TextBox?.SelectionStart ?? 0; } set { if (TextBox != null) TextBox.SelectionStart = value; } }
        public int SelectionLength { get { return TextBox?.SelectionLength ?? 0; } set { if (TextBox != null) TextBox.SelectionLength = value; } }
        public void ScrollToCaret() { TextBox?.ScrollToCaret(); }
    }

    public class MemoEdit : TextEdit
    {
        protected override RepositoryItem CreateRepositoryItem() { return new RepositoryItemMemoEdit(); }
        public new RepositoryItemMemoEdit Properties => (RepositoryItemMemoEdit)base.Properties;
        protected override Size DefaultEditSize => new Size(100, 96);
        protected override Control CreateInner()
        {
            var t = (TextBox)base.CreateInner();
            t.Multiline = true;
            // Mono gives a docked multi-line TextBox its first height again when its handle is made.
            t.HandleCreated += (s, e) => BeginInvoke((Action)(() => t.Size = ClientSize));
            return t;
        }
        protected override void ApplyProperties()
        {
            base.ApplyProperties();
            TextBox.ScrollBars = Properties.ScrollBars;
            TextBox.WordWrap = Properties.WordWrap;
            TextBox.AcceptsReturn = Properties.AcceptsReturn;
        }
    }

    public class ButtonEdit : TextEdit
    {
        readonly FlowLayoutPanel buttonPanel = new FlowLayoutPanel { Dock = DockStyle.Right, AutoSize = true, WrapContents = false, Padding = Padding.Empty, Margin = Padding.Empty };
        public ButtonEdit() { Controls.Add(buttonPanel); Inner.BringToFront(); }
        protected override RepositoryItem CreateRepositoryItem() { return new RepositoryItemButtonEdit(); }
        public new RepositoryItemButtonEdit Properties => (RepositoryItemButtonEdit)base.Properties;
        protected virtual bool HasButtons => true;
        public event ButtonPressedEventHandler ButtonClick { add { Properties.ButtonClick += value; } remove { Properties.ButtonClick -= value; } }

        protected override void ApplyProperties()
        {
            base.ApplyProperties();
            if (TextBox != null)
            {
                TextBox.ReadOnly |= Properties.TextEditStyle == TextEditStyles.DisableTextEditor;
                TextBox.Visible = Properties.TextEditStyle != TextEditStyles.HideTextEditor;
            }
            buttonPanel.Controls.Clear();
            foreach (EditorButton b in Properties.Buttons)
            {
                // An editor over a control that drops down by itself shows only its other buttons.
                if (!b.Visible || !HasButtons && (b.Kind == ButtonPredefines.Combo || b.Kind == ButtonPredefines.DropDown)) continue;
                var btn = new EditorButtonControl { Caption = ButtonText(b), Image = b.Image, Enabled = b.Enabled, Tag = b, Margin = Padding.Empty,
                    Width = b.Width > 0 ? b.Width : Math.Max(22, TextRenderer.MeasureText(ButtonText(b), Font).Width + 10), Height = Height, Padding = Padding.Empty };
                btn.Click += (s, e) => PerformClick((EditorButton)((Control)s).Tag);
                buttonPanel.Controls.Add(btn);
            }
        }

        static string ButtonText(EditorButton b)
        {
            if (!string.IsNullOrEmpty(b.Caption) || b.Image != null) return b.Caption;
            switch (b.Kind)
            {
                case ButtonPredefines.Combo: case ButtonPredefines.DropDown: case ButtonPredefines.Down: return "v";
                case ButtonPredefines.Up: return "^";
                case ButtonPredefines.Close: case ButtonPredefines.Delete: case ButtonPredefines.Clear: return "x";
                case ButtonPredefines.Plus: return "+";
                case ButtonPredefines.Minus: return "-";
                case ButtonPredefines.OK: return "OK";
                case ButtonPredefines.Search: return "?";
                default: return "...";
            }
        }

        public void PerformClick(EditorButton button)
        {
            if (button == null) return;
            Properties.RaiseButtonClick(this, new ButtonPressedEventArgs(button));
            OnButtonClick(button);
        }
        protected virtual void OnButtonClick(EditorButton button) { }
    }

    // Mono's Button leaves out its text at an editor's height; this one draws its caption itself.
    class EditorButtonControl : Button
    {
        public string Caption;
        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            TextRenderer.DrawText(e.Graphics, Caption, Font, ClientRectangle, Enabled ? ForeColor : SystemColors.GrayText,
                TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter | TextFormatFlags.NoPadding);
        }
    }

    public class SpinEdit : BaseEdit
    {
        readonly NumericUpDown spin = new NumericUpDown();
        public SpinEdit()
        {
            spin.ValueChanged += (s, e) => { if (!Syncing) SetEditValue(spin.Value, false); };
            Host(spin);
            base.EditValue = 0m;
        }
        protected override RepositoryItem CreateRepositoryItem() { return new RepositoryItemSpinEdit(); }
        public new RepositoryItemSpinEdit Properties => (RepositoryItemSpinEdit)base.Properties;
        public decimal Value
        {
            get { try { return Convert.ToDecimal(EditValue ?? 0m); } catch (Exception) { return 0m; } }
            set { EditValue = value; }
        }
        public event EventHandler ValueChanged { add { EditValueChanged += value; } remove { EditValueChanged -= value; } }
        public override object EditValue
        {
            get { return base.EditValue; }
            set { base.EditValue = value == null || value is DBNull ? value : (object)Convert.ToDecimal(value); }
        }
        protected override void ApplyProperties()
        {
            bool unbounded = Properties.MinValue == 0 && Properties.MaxValue == 0;
            spin.Minimum = unbounded ? -1000000000000m : Properties.MinValue;
            spin.Maximum = unbounded ? 1000000000000m : Math.Max(Properties.MinValue, Properties.MaxValue);
            spin.Increment = Properties.Increment;
            spin.DecimalPlaces = 2;
            spin.ReadOnly = Properties.ReadOnly;
        }
        protected override void UpdateDisplay() { spin.Value = Math.Max(spin.Minimum, Math.Min(spin.Maximum, Value)); }
    }

    public class CalcEdit : ButtonEdit
    {
        protected override RepositoryItem CreateRepositoryItem() { return new RepositoryItemCalcEdit(); }
        public new RepositoryItemCalcEdit Properties => (RepositoryItemCalcEdit)base.Properties;
        protected override bool HasButtons => false;
    }

    public class HyperLinkEdit : BaseEdit
    {
        readonly LinkLabel link = new LinkLabel { AutoEllipsis = true };
        public HyperLinkEdit()
        {
            link.LinkClicked += (s, e) => ShowBrowser();
            Host(link);
        }
        protected override RepositoryItem CreateRepositoryItem() { return new RepositoryItemHyperLinkEdit(); }
        public new RepositoryItemHyperLinkEdit Properties => (RepositoryItemHyperLinkEdit)base.Properties;
        public event OpenLinkEventHandler OpenLink { add { Properties.OpenLink += value; } remove { Properties.OpenLink -= value; } }
        protected override void UpdateDisplay() { link.Text = string.IsNullOrEmpty(Properties.Caption) ? Properties.GetDisplayText(EditValue) : Properties.Caption; }
        protected override void ApplyProperties() { link.LinkColor = Properties.LinkColor; link.Image = Properties.Image; }
        public void ShowBrowser()
        {
            var e = new OpenLinkEventArgs(EditValue);
            if (!Properties.RaiseOpenLink(this, e) && e.EditValue != null)
                try { System.Diagnostics.Process.Start(e.EditValue.ToString()); } catch (Exception) { }
        }
    }
}
