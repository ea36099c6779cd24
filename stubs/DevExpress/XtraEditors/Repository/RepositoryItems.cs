// Stands in for the DevExpress RepositoryItem* kinds: the settings of each editor kind (text, button, combo,
// look-up, check, spin, date, memo, picture, progress, colour, link, track bar, radio group, popup container).
using System;
using System.Collections;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraEditors.Mask;

namespace DevExpress.XtraEditors.Repository
{
    public class RepositoryItemTextEdit : RepositoryItem
    {
        int maxLength;
        char passwordChar;
        public MaskProperties Mask { get; } = new MaskProperties();
        public int MaxLength { get { return maxLength; } set { maxLength = value; OnPropertiesChanged(); } }
        public char PasswordChar { get { return passwordChar; } set { passwordChar = value; OnPropertiesChanged(); } }
        public bool UseSystemPasswordChar { get; set; }
        public System.Windows.Forms.CharacterCasing CharacterCasing { get; set; }
        public override void Assign(RepositoryItem item)
        {
            base.Assign(item);
            if (item is RepositoryItemTextEdit t) { maxLength = t.maxLength; passwordChar = t.passwordChar; Mask.Assign(t.Mask); CharacterCasing = t.CharacterCasing; }
        }
    }

    public class RepositoryItemButtonEdit : RepositoryItemTextEdit
    {
        TextEditStyles textEditStyle;
        public RepositoryItemButtonEdit() { Buttons.Add(new EditorButton()); }
        public event ButtonPressedEventHandler ButtonClick;
        public EditorButtonCollection Buttons { get; } = new EditorButtonCollection();
        ButtonPredefines defaultKind;
        // A designer sets the buttons between BeginInit and EndInit; without any, the editor keeps its default one.
        public override void BeginInit() { if (Buttons.Count > 0) defaultKind = Buttons[0].Kind; Buttons.Clear(); base.BeginInit(); }
        public override void EndInit() { if (Buttons.Count == 0) Buttons.Add(new EditorButton(defaultKind)); base.EndInit(); }
        public TextEditStyles TextEditStyle { get { return textEditStyle; } set { textEditStyle = value; OnPropertiesChanged(); } }
        public BorderStyles ButtonsStyle { get; set; }
        protected internal void RaiseButtonClick(object sender, ButtonPressedEventArgs e) { ButtonClick?.Invoke(sender, e); }
        public override void Assign(RepositoryItem item)
        {
            base.Assign(item);
            if (item is RepositoryItemButtonEdit b)
            {
                textEditStyle = b.textEditStyle; ButtonClick = b.ButtonClick;
                Buttons.Clear(); foreach (EditorButton eb in b.Buttons) Buttons.Add(eb);
            }
        }
    }

    public class RepositoryItemPopupBase : RepositoryItemButtonEdit
    {
        public RepositoryItemPopupBase() { Buttons[0].Kind = ButtonPredefines.Combo; }
        public int ActionButtonIndex { get; set; }
        public override void Assign(RepositoryItem item) { base.Assign(item); if (item is RepositoryItemPopupBase p) ActionButtonIndex = p.ActionButtonIndex; }
        public bool PopupSizeable { get; set; } = true;
        public ShowDropDown ShowDropDown { get; set; } = ShowDropDown.SingleClick;
        public bool ShowPopupShadow { get; set; }
    }

    public class RepositoryItemComboBox : RepositoryItemPopupBase
    {
        public RepositoryItemComboBox() { Items.Changed += (s, e) => OnPropertiesChanged(); }
        public event EventHandler SelectedIndexChanged;
        public virtual ComboBoxItemCollection Items { get; } = new ComboBoxItemCollection();
        public int DropDownRows { get; set; } = 7;
        public bool ImmediatePopup { get; set; }
        public bool Sorted { get; set; }
        protected internal void RaiseSelectedIndexChanged(object sender, EventArgs e) { SelectedIndexChanged?.Invoke(sender, e); }
        public override void Assign(RepositoryItem item)
        {
            base.Assign(item);
            if (item is RepositoryItemComboBox c)
            {
                SelectedIndexChanged = c.SelectedIndexChanged;
                if (!ReferenceEquals(Items, c.Items)) { Items.Clear(); Items.AddRange(c.Items); }
            }
        }
    }

    public class RepositoryItemImageComboBox : RepositoryItemComboBox
    {
        public override ComboBoxItemCollection Items { get; } = new ImageComboBoxItemCollection();
        public object SmallImages { get; set; }
        public override string GetDisplayText(object editValue)
        {
            var i = ((ImageComboBoxItemCollection)Items).GetItem(editValue);
            return i != null ? i.Description : base.GetDisplayText(editValue);
        }
    }

    public class RepositoryItemLookUpEditBase : RepositoryItemPopupBase
    {
        object dataSource;
        string displayMember = "", valueMember = "";
        public event ProcessNewValueEventHandler ProcessNewValue;
        public object DataSource { get { return dataSource; } set { dataSource = value; OnPropertiesChanged(); } }
        public string DisplayMember { get { return displayMember; } set { displayMember = value ?? ""; OnPropertiesChanged(); } }
        public string ValueMember { get { return valueMember; } set { valueMember = value ?? ""; OnPropertiesChanged(); } }
        public int DropDownRows { get; set; } = 7;
        public int PopupWidth { get; set; }
        public bool ShowHeader { get; set; } = true;
        public bool ShowFooter { get; set; } = true;
        public SearchMode SearchMode { get; set; }
        public bool ImmediatePopup { get; set; }

        public IList GetRows() { return ListSource.GetRows(dataSource); }
        public object GetRowValue(object row, string field) { return ListSource.GetValue(row, field); }
        public int FindRow(object keyValue)
        {
            var rows = GetRows();
            for (int i = 0; i < rows.Count; i++) if (ListSource.ValuesEqual(GetKeyValue(rows[i]), keyValue)) return i;
            return -1;
        }
        public object GetKeyValue(object row) { return string.IsNullOrEmpty(valueMember) ? row : GetRowValue(row, valueMember); }
        public object GetDisplayValue(object row) { return string.IsNullOrEmpty(displayMember) ? row : GetRowValue(row, displayMember); }
        public object GetKeyValueByDisplayText(string text)
        {
            foreach (var r in GetRows()) if (Convert.ToString(GetDisplayValue(r)) == text) return GetKeyValue(r);
            return null;
        }
        public object GetDisplayValueByKeyValue(object keyValue)
        {
            int i = FindRow(keyValue);
            return i < 0 ? null : GetDisplayValue(GetRows()[i]);
        }
        public override string GetDisplayText(object editValue)
        {
            if (editValue == null || editValue is DBNull) return base.GetDisplayText(editValue);
            var d = GetDisplayValueByKeyValue(editValue);
            return d == null ? base.GetDisplayText(editValue) : base.GetDisplayText(d);
        }
        protected internal bool RaiseProcessNewValue(object sender, ProcessNewValueEventArgs e) { ProcessNewValue?.Invoke(sender, e); return e.Handled; }
        public override void Assign(RepositoryItem item)
        {
            base.Assign(item);
            if (item is RepositoryItemLookUpEditBase l) { dataSource = l.dataSource; displayMember = l.displayMember; valueMember = l.valueMember; ProcessNewValue = l.ProcessNewValue; }
        }
    }

    public class RepositoryItemLookUpEdit : RepositoryItemLookUpEditBase
    {
        public LookUpColumnInfoCollection Columns { get; } = new LookUpColumnInfoCollection();
        public object GetDataSourceRowByDisplayValue(object displayValue)
        {
            foreach (var r in GetRows()) if (ListSource.ValuesEqual(GetDisplayValue(r), displayValue)) return r;
            return null;
        }
        public void BestFit() { }
        public void PopulateColumns()
        {
            Columns.Clear();
            var rows = GetRows();
            foreach (PropertyDescriptor p in ListSource.GetProperties(DataSource)) Columns.Add(new LookUpColumnInfo(p.Name));
        }
        public override void Assign(RepositoryItem item)
        {
            base.Assign(item);
            if (item is RepositoryItemLookUpEdit l && !ReferenceEquals(Columns, l.Columns)) { Columns.Clear(); foreach (LookUpColumnInfo c in l.Columns) Columns.Add(c); }
        }
    }

    public class RepositoryItemCheckEdit : RepositoryItem
    {
        string caption = "Check";
        public event EventHandler CheckedChanged;
        public event EventHandler CheckStateChanged;
        public string Caption { get { return caption; } set { caption = value; OnPropertiesChanged(); } }
        public CheckStyles CheckStyle { get; set; }
        public bool AllowGrayed { get; set; }
        public int RadioGroupIndex { get; set; } = -1;
        public CheckState GetStateByValue(object value)
        {
            if (ListSource.ValuesEqual(value, true)) return CheckState.Checked;
            if (ListSource.ValuesEqual(value, false)) return CheckState.Unchecked;
            return AllowGrayed ? CheckState.Indeterminate : CheckState.Unchecked;
        }
        public object GetValueByState(CheckState state)
        {
            return state == CheckState.Indeterminate ? null : (object)(state == CheckState.Checked);
        }
        protected internal void RaiseCheckedChanged(object sender, EventArgs e) { CheckedChanged?.Invoke(sender, e); CheckStateChanged?.Invoke(sender, e); }
        public override void Assign(RepositoryItem item)
        {
            base.Assign(item);
            if (item is RepositoryItemCheckEdit c)
            {
                caption = c.caption; CheckStyle = c.CheckStyle;
                AllowGrayed = c.AllowGrayed; CheckedChanged = c.CheckedChanged; CheckStateChanged = c.CheckStateChanged;
            }
        }
    }

    public class RepositoryItemSpinEdit : RepositoryItemButtonEdit
    {
        decimal minValue, maxValue, increment = 1;
        public RepositoryItemSpinEdit() { Buttons[0].Kind = ButtonPredefines.SpinUp; }
        public decimal MinValue { get { return minValue; } set { minValue = value; OnPropertiesChanged(); } }
        public decimal MaxValue { get { return maxValue; } set { maxValue = value; OnPropertiesChanged(); } }
        public decimal Increment { get { return increment; } set { increment = value; OnPropertiesChanged(); } }
        public override void Assign(RepositoryItem item)
        {
            base.Assign(item);
            if (item is RepositoryItemSpinEdit s) { minValue = s.minValue; maxValue = s.maxValue; increment = s.increment; }
        }
    }

    public class RepositoryItemCalcEdit : RepositoryItemPopupBase
    {
    }

    public class RepositoryItemDateEdit : RepositoryItemPopupBase
    {
        public DateTime MinValue { get; set; } = DateTime.MinValue;
        public DateTime MaxValue { get; set; } = DateTime.MaxValue;
        public DateTime NullDate { get; set; } = DateTime.MinValue;
        public RepositoryItemButtonEdit VistaTimeProperties { get; } = new RepositoryItemButtonEdit();
    }

    public class RepositoryItemMemoEdit : RepositoryItemTextEdit
    {
        public ScrollBars ScrollBars { get; set; } = ScrollBars.Vertical;
        public bool WordWrap { get; set; } = true;
        public bool AcceptsReturn { get; set; } = true;
        public int LinesCount { get; set; }
    }

    public class RepositoryItemMemoExEdit : RepositoryItemPopupBase
    {
        public ScrollBars ScrollBars { get; set; } = ScrollBars.Vertical;
        public bool WordWrap { get; set; } = true;
        public bool ShowIcon { get; set; } = true;
    }

    public class RepositoryItemPictureEdit : RepositoryItem
    {
        PictureSizeMode sizeMode;
        public PictureSizeMode SizeMode { get { return sizeMode; } set { sizeMode = value; OnPropertiesChanged(); } }
        public ContentAlignment PictureAlignment { get; set; } = ContentAlignment.MiddleCenter;
        public bool ShowMenu { get; set; } = true;
        public override void Assign(RepositoryItem item) { base.Assign(item); if (item is RepositoryItemPictureEdit p) { sizeMode = p.sizeMode; ShowMenu = p.ShowMenu; } }
    }

    public class RepositoryItemImageEdit : RepositoryItemPopupBase
    {
    }

    public class RepositoryItemProgressBar : RepositoryItem
    {
        int minimum, maximum = 100, step = 10;
        public int Minimum { get { return minimum; } set { minimum = value; OnPropertiesChanged(); } }
        public int Maximum { get { return maximum; } set { maximum = value; OnPropertiesChanged(); } }
        public int Step { get { return step; } set { step = value; OnPropertiesChanged(); } }
        public bool ShowTitle { get; set; }
        public ProgressViewStyle ProgressViewStyle { get; set; }
        public override void Assign(RepositoryItem item) { base.Assign(item); if (item is RepositoryItemProgressBar p) { minimum = p.minimum; maximum = p.maximum; step = p.step; } }
    }

    public class RepositoryItemColorEdit : RepositoryItemPopupBase
    {
        public bool StoreColorAsInteger { get; set; }
        public bool ShowCustomColors { get; set; } = true;
        public bool ShowColorDialog { get; set; } = true;
        public override string GetDisplayText(object editValue)
        {
            Color c = editValue is Color k ? k : editValue is int i ? Color.FromArgb(i) : Color.Empty;
            return c.IsEmpty ? base.GetDisplayText(editValue) : (c.IsNamedColor ? c.Name : c.R + ", " + c.G + ", " + c.B);
        }
    }

    public class RepositoryItemHyperLinkEdit : RepositoryItemButtonEdit
    {
        public event OpenLinkEventHandler OpenLink;
        public string Caption { get; set; } = "";
        public Color LinkColor { get; set; } = Color.Blue;
        public Image Image { get; set; }
        protected internal bool RaiseOpenLink(object sender, OpenLinkEventArgs e) { OpenLink?.Invoke(sender, e); return e.Handled; }
        public override void Assign(RepositoryItem item) { base.Assign(item); if (item is RepositoryItemHyperLinkEdit h) { OpenLink = h.OpenLink; Caption = h.Caption; } }
    }

    public class RepositoryItemTrackBar : RepositoryItem
    {
        int minimum, maximum = 10;
        public int Minimum { get { return minimum; } set { minimum = value; OnPropertiesChanged(); } }
        public int Maximum { get { return maximum; } set { maximum = value; OnPropertiesChanged(); } }
        public int SmallChange { get; set; } = 1;
        public int LargeChange { get; set; } = 5;
        public int TickFrequency { get; set; } = 1;
        public TickStyle TickStyle { get; set; } = TickStyle.BottomRight;
        public Orientation Orientation { get; set; }
        public override void Assign(RepositoryItem item)
        {
            base.Assign(item);
            if (item is RepositoryItemTrackBar t) { minimum = t.minimum; maximum = t.maximum; SmallChange = t.SmallChange; LargeChange = t.LargeChange; }
        }
    }

    public class RepositoryItemZoomTrackBar : RepositoryItemTrackBar
    {
        public ScrollThumbStyle ScrollThumbStyle { get; set; }
    }

    public enum ScrollThumbStyle { Bar, ArrowDownRight }

    public class RepositoryItemRadioGroup : RepositoryItem
    {
        public RepositoryItemRadioGroup() { Items.Changed += (s, e) => OnPropertiesChanged(); }
        public event EventHandler SelectedIndexChanged;
        public RadioGroupItemCollection Items { get; } = new RadioGroupItemCollection();
        public int Columns { get; set; }
        protected internal void RaiseSelectedIndexChanged(object sender, EventArgs e) { SelectedIndexChanged?.Invoke(sender, e); }
        public override string GetDisplayText(object editValue)
        {
            int i = Items.GetItemIndexByValue(editValue);
            return i < 0 ? base.GetDisplayText(editValue) : Items[i].Description;
        }
        public override void Assign(RepositoryItem item)
        {
            base.Assign(item);
            if (item is RepositoryItemRadioGroup r && !ReferenceEquals(Items, r.Items)) { Items.Clear(); foreach (RadioGroupItem i in r.Items) Items.Add(i); SelectedIndexChanged = r.SelectedIndexChanged; }
        }
    }

    public class RepositoryItemPopupContainerEdit : RepositoryItemPopupBase
    {
        public PopupContainerControl PopupControl { get; set; }
        public bool ShowPopupCloseButton { get; set; } = true;
        public override void Assign(RepositoryItem item) { base.Assign(item); if (item is RepositoryItemPopupContainerEdit p) { PopupControl = p.PopupControl; } }
    }
}
