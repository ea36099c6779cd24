// Stands in for the DevExpress drop-down editors (PopupBaseEdit, ComboBoxEdit, LookUpEdit,
// DateEdit, ColorEdit, MemoExEdit, PopupContainerEdit) over a Windows Forms ComboBox / DateTimePicker or a
// text box with a button that drops down a panel.
using System;
using System.Collections;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraEditors.Repository;

namespace DevExpress.XtraEditors
{
    public class PopupBaseEdit : ButtonEdit
    {
        ToolStripDropDown dropDown;
        protected override RepositoryItem CreateRepositoryItem() { return new RepositoryItemPopupBase(); }
        public new RepositoryItemPopupBase Properties => (RepositoryItemPopupBase)base.Properties;
        public bool IsPopupOpen { get; protected set; }

        // The control shown in the drop-down, or null where the hosted control drops down by itself.
        protected virtual Control CreatePopupControl() { return null; }
        protected virtual object PopupResult(Control popup) { return EditValue; }

        protected override void OnButtonClick(EditorButton button)
        {
            if (button.Kind == ButtonPredefines.Combo || button.Kind == ButtonPredefines.DropDown || button.Index == Properties.ActionButtonIndex) ShowPopup();
        }

        public virtual void ShowPopup()
        {
            if (IsPopupOpen) return;
            var content = CreatePopupControl();
            if (content == null) return;
            dropDown = new ToolStripDropDown { AutoClose = true, Padding = Padding.Empty };
            dropDown.Items.Add(new ToolStripControlHost(content) { AutoSize = false, Size = content.Size, Margin = Padding.Empty });
            dropDown.Closed += (s, e) => { if (IsPopupOpen) FinishPopup(content, e.CloseReason != ToolStripDropDownCloseReason.Keyboard); };
            IsPopupOpen = true;
            dropDown.Show(this, new Point(0, Height));
        }


        public virtual void ClosePopup() { dropDown?.Close(); }

        // For a hosted control that drops down by itself.
        protected void OnNativePopup() { IsPopupOpen = true; }
        protected void OnNativeCloseUp()
        {
            IsPopupOpen = false;
        }

        protected void FinishPopup(Control content, bool accept)
        {
            IsPopupOpen = false;
            if (accept) EditValue = PopupResult(content);
            // The drop-down goes without its content, as a PopupContainerControl is shown again.
            dropDown?.Items.Clear();
            dropDown?.Dispose();
            dropDown = null;
        }
    }

    public class ComboBoxEdit : PopupBaseEdit
    {
        protected ComboBox Combo => (ComboBox)Inner;
        protected override RepositoryItem CreateRepositoryItem() { return new RepositoryItemComboBox(); }
        public new RepositoryItemComboBox Properties => (RepositoryItemComboBox)base.Properties;
        protected override bool HasButtons => false;
        public event EventHandler SelectedIndexChanged { add { Properties.SelectedIndexChanged += value; } remove { Properties.SelectedIndexChanged -= value; } }

        protected override Control CreateInner()
        {
            var c = new ComboBox { IntegralHeight = false };
            c.SelectedIndexChanged += (s, e) =>
            {
                if (Syncing) return;
                SetEditValue(ItemValue(c.SelectedItem), false);
                // Mono's drop-down list raises no TextChanged when the item chosen changes its text.
                if (c.DropDownStyle == ComboBoxStyle.DropDownList) OnTextChanged(EventArgs.Empty);
            };
            c.TextChanged += (s, e) => { if (!Syncing && c.DropDownStyle == ComboBoxStyle.DropDown && c.SelectedIndex < 0) SetEditValue(c.Text, false); };
            c.DropDown += (s, e) => OnNativePopup();
            c.DropDownClosed += (s, e) => OnNativeCloseUp();
            return c;
        }

        // An item chosen by the user or by code (SelectedIndex, SelectedItem, EditValue) raises SelectedIndexChanged.
        protected override void OnEditValueChanged()
        {
            base.OnEditValueChanged();
            if (SelectedIndex >= 0) Properties.RaiseSelectedIndexChanged(this, EventArgs.Empty);
        }

        protected virtual IList SourceItems => Properties.Items;
        protected virtual object ItemValue(object item) { return item; }
        protected virtual int IndexOfValue(object value)
        {
            var items = SourceItems;
            for (int i = 0; i < items.Count; i++) if (ListSource.ValuesEqual(ItemValue(items[i]), value)) return i;
            return -1;
        }

        protected override void ApplyProperties()
        {
            var c = Combo;
            c.DropDownStyle = Properties.TextEditStyle == TextEditStyles.Standard && !Properties.ReadOnly ? ComboBoxStyle.DropDown : ComboBoxStyle.DropDownList;
            c.Enabled = Enabled && !Properties.ReadOnly;
            c.MaxDropDownItems = Math.Max(1, Properties.DropDownRows);
            c.Sorted = Properties.Sorted;
            c.BeginUpdate();
            c.Items.Clear();
            foreach (var i in SourceItems) c.Items.Add(i);
            c.EndUpdate();
        }

        protected override void UpdateDisplay()
        {
            int i = IndexOfValue(EditValue);
            if (i < 0 && EditValue != null && Combo.Items.Count > 0 && !(EditValue is string)) i = Combo.Items.IndexOf(EditValue);
            Combo.SelectedIndex = i;
            if (i < 0 && Combo.DropDownStyle == ComboBoxStyle.DropDown) Combo.Text = Properties.GetDisplayText(EditValue);
        }

        public int SelectedIndex
        {
            get { return IndexOfValue(EditValue); }
            set { var items = SourceItems; EditValue = value >= 0 && value < items.Count ? ItemValue(items[value]) : null; }
        }
        public object SelectedItem
        {
            get { int i = SelectedIndex; return i < 0 ? EditValue : SourceItems[i]; }
            set { EditValue = ItemValue(value); }
        }
        public override void ShowPopup() { Combo.DroppedDown = true; }
        public override void ClosePopup() { Combo.DroppedDown = false; }
    }

    public class LookUpEditBase : PopupBaseEdit
    {
        protected override bool HasButtons => false;
        protected override RepositoryItem CreateRepositoryItem() { return new RepositoryItemLookUpEditBase(); }
        public new RepositoryItemLookUpEditBase Properties => (RepositoryItemLookUpEditBase)base.Properties;
        public event ProcessNewValueEventHandler ProcessNewValue { add { Properties.ProcessNewValue += value; } remove { Properties.ProcessNewValue -= value; } }
    }

    public class LookUpEdit : LookUpEditBase
    {
        sealed class Row
        {
            public object Data, Text;
            public override string ToString() { return Convert.ToString(Text); }
        }

        ComboBox Combo => (ComboBox)Inner;
        protected override RepositoryItem CreateRepositoryItem() { return new RepositoryItemLookUpEdit(); }
        public new RepositoryItemLookUpEdit Properties => (RepositoryItemLookUpEdit)base.Properties;

        protected override Control CreateInner()
        {
            var c = new ComboBox { DropDownStyle = ComboBoxStyle.DropDownList, IntegralHeight = false };
            c.SelectedIndexChanged += (s, e) => { if (!Syncing) SetEditValue(c.SelectedItem is Row r ? Properties.GetKeyValue(r.Data) : null, false); };
            c.Validating += (s, e) => AcceptTypedText();
            c.KeyDown += (s, e) => { if (e.KeyCode == Keys.Enter) AcceptTypedText(); };
            // The list shows the data source's rows as they are when it opens (rows added since are listed).
            c.DropDown += (s, e) => { if (c.Items.Count != Properties.GetRows().Count) OnPropertiesChanged(); OnNativePopup(); };
            c.DropDownClosed += (s, e) => OnNativeCloseUp();
            return c;
        }

        // Text typed that no row shows goes to ProcessNewValue; a handler that adds the row sets Handled.
        void AcceptTypedText()
        {
            string text = Combo.Text;
            if (Combo.DropDownStyle != ComboBoxStyle.DropDown || text.Length == 0 || Combo.SelectedItem != null && Combo.SelectedItem.ToString() == text) return;
            var key = Properties.GetKeyValueByDisplayText(text);
            if (key == null && Properties.RaiseProcessNewValue(this, new ProcessNewValueEventArgs(text)))
            {
                Syncing = true;
                try { ApplyProperties(); } finally { Syncing = false; }
                key = Properties.GetKeyValueByDisplayText(text);
            }
            EditValue = key;
            if (key == null) { Syncing = true; Combo.Text = ""; Syncing = false; }
        }

        protected override void ApplyProperties()
        {
            base.ApplyProperties();
            var c = Combo;
            c.DropDownStyle = Properties.TextEditStyle == TextEditStyles.Standard && !Properties.ReadOnly ? ComboBoxStyle.DropDown : ComboBoxStyle.DropDownList;
            c.Enabled = Enabled && !Properties.ReadOnly;
            c.MaxDropDownItems = Math.Max(1, Properties.DropDownRows);
            c.BeginUpdate();
            c.Items.Clear();
            foreach (var r in Properties.GetRows()) c.Items.Add(new Row { Data = r, Text = Properties.GetDisplayValue(r) });
            c.EndUpdate();
        }

        protected override void UpdateDisplay()
        {
            if (Combo.Items.Count != Properties.GetRows().Count) ApplyProperties();
            Combo.SelectedIndex = Properties.FindRow(EditValue);
        }

        public override string Text
        {
            // With nothing picked the text is empty: NullText is a placeholder, not the editor's text.
            get { return Combo.SelectedItem != null ? Combo.Text : EditValue == null || EditValue is DBNull ? "" : Properties.GetDisplayText(EditValue); }
            set { EditValue = Properties.GetKeyValueByDisplayText(value); }
        }
        public override void ShowPopup() { Combo.DroppedDown = true; }
        public override void ClosePopup() { Combo.DroppedDown = false; }
    }

    public class DateEdit : PopupBaseEdit
    {
        DateTimePicker Picker => (DateTimePicker)Inner;
        protected override RepositoryItem CreateRepositoryItem() { return new RepositoryItemDateEdit(); }
        public new RepositoryItemDateEdit Properties => (RepositoryItemDateEdit)base.Properties;
        protected override bool HasButtons => false;
        protected override Control CreateInner()
        {
            var p = new DateTimePicker { Format = DateTimePickerFormat.Short };
            p.ValueChanged += (s, e) => { if (!Syncing) { SetEditValue(p.Value, false); SyncFormat(); } };
            p.DropDown += (s, e) => OnNativePopup();
            p.CloseUp += (s, e) => OnNativeCloseUp();
            return p;
        }
        void SyncFormat()
        {
            bool empty = !(EditValue is DateTime);
            string f = Properties.DisplayFormat.FormatString;
            Picker.Format = DateTimePickerFormat.Custom;
            Picker.CustomFormat = empty ? " " : !string.IsNullOrEmpty(f) && f.Length > 1 ? f : System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern;
        }
        protected override void ApplyProperties()
        {
            Picker.Enabled = Enabled && !Properties.ReadOnly;
            if (Properties.MinValue > DateTimePicker.MinimumDateTime) Picker.MinDate = Properties.MinValue;
            if (Properties.MaxValue < DateTimePicker.MaximumDateTime && Properties.MaxValue > Picker.MinDate) Picker.MaxDate = Properties.MaxValue;
        }
        protected override void UpdateDisplay()
        {
            if (EditValue is DateTime d && d >= Picker.MinDate && d <= Picker.MaxDate) Picker.Value = d;
            SyncFormat();
        }
        public override object EditValue
        {
            get { return base.EditValue; }
            set
            {
                if (value is string s) { DateTime d; value = DateTime.TryParse(s, out d) ? (object)d : null; }
                if (value is DateTime dt && dt == Properties.NullDate && dt == DateTime.MinValue) value = null;
                base.EditValue = value;
            }
        }
        public DateTime DateTime
        {
            get { return EditValue is DateTime d ? d : DateTime.MinValue; }
            set { EditValue = value; }
        }
        public override string Text { get { return EditValue is DateTime ? Picker.Text : ""; } set { EditValue = value; } }
        public override void ShowPopup() { }
    }

    public class ColorEdit : PopupBaseEdit
    {
        protected override RepositoryItem CreateRepositoryItem() { return new RepositoryItemColorEdit(); }
        public new RepositoryItemColorEdit Properties => (RepositoryItemColorEdit)base.Properties;
        public Color Color
        {
            get { return EditValue is Color c ? c : EditValue is int i ? Color.FromArgb(i) : Color.Empty; }
            set { EditValue = Properties.StoreColorAsInteger ? (object)value.ToArgb() : value; }
        }
        public event EventHandler ColorChanged { add { EditValueChanged += value; } remove { EditValueChanged -= value; } }
        protected override void ApplyProperties() { base.ApplyProperties(); TextBox.ReadOnly = true; }
        protected override void UpdateDisplay()
        {
            TextBox.Text = Properties.GetDisplayText(EditValue);
            if (!Color.IsEmpty && Color.A == 255) { TextBox.BackColor = Color; TextBox.ForeColor = Color.GetBrightness() < 0.5 ? Color.White : Color.Black; }
        }
        public override void ShowPopup()
        {
            using (var d = new ColorDialog { Color = Color, FullOpen = Properties.ShowCustomColors })
            {
                bool ok = d.ShowDialog(FindForm()) == DialogResult.OK;
                if (ok) Color = d.Color;
            }
        }
    }

    public class MemoExEdit : PopupBaseEdit
    {
        protected override RepositoryItem CreateRepositoryItem() { return new RepositoryItemMemoExEdit(); }
        public new RepositoryItemMemoExEdit Properties => (RepositoryItemMemoExEdit)base.Properties;
        protected override Control CreatePopupControl()
        {
            return new TextBox { Multiline = true, Text = Text, ReadOnly = Properties.ReadOnly, WordWrap = Properties.WordWrap,
                ScrollBars = Properties.ScrollBars, Size = new Size(Math.Max(Width, 200), 120) };
        }
        protected override object PopupResult(Control popup) { return popup.Text; }
    }

    public class PopupContainerControl : Panel, ISupportInitialize
    {
        public void BeginInit() { }
        public void EndInit() { }
        public PopupContainerEdit OwnerEdit { get; internal set; }
    }

    public class PopupContainerEdit : PopupBaseEdit
    {
        protected override RepositoryItem CreateRepositoryItem() { return new RepositoryItemPopupContainerEdit(); }
        public new RepositoryItemPopupContainerEdit Properties => (RepositoryItemPopupContainerEdit)base.Properties;
        protected override Control CreatePopupControl()
        {
            var p = Properties.PopupControl;
            if (p == null) return null;
            p.OwnerEdit = this;
            p.Parent?.Controls.Remove(p);
            p.Visible = true;
            return p;
        }
        protected override void UpdateDisplay() { TextBox.Text = Properties.GetDisplayText(EditValue); }
    }
}
