// Stands in for the DevExpress CheckEdit, RadioGroup, PictureEdit, ProgressBarControl, TrackBarControl and
// ZoomTrackBarControl over the Windows Forms CheckBox, RadioButtons, PictureBox, ProgressBar and TrackBar.
using System;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraEditors.Repository;

namespace DevExpress.XtraEditors
{
    public class CheckEdit : BaseEdit
    {
        readonly CheckBox box = new CheckBox { AutoSize = false };
        public CheckEdit()
        {
            box.CheckStateChanged += (s, e) => { if (!Syncing) SetEditValue(Properties.GetValueByState(box.CheckState), false); };
            Host(box);
            base.EditValue = false;
        }
        protected override RepositoryItem CreateRepositoryItem() { return new RepositoryItemCheckEdit(); }
        public new RepositoryItemCheckEdit Properties => (RepositoryItemCheckEdit)base.Properties;
        public event EventHandler CheckedChanged { add { Properties.CheckedChanged += value; } remove { Properties.CheckedChanged -= value; } }
        public event EventHandler CheckStateChanged { add { Properties.CheckStateChanged += value; } remove { Properties.CheckStateChanged -= value; } }

        public bool Checked { get { return CheckState == CheckState.Checked; } set { CheckState = value ? CheckState.Checked : CheckState.Unchecked; } }
        public CheckState CheckState
        {
            get { return Properties.GetStateByValue(EditValue); }
            set { EditValue = Properties.GetValueByState(value); }
        }
        public override string Text { get { return Properties.Caption; } set { Properties.Caption = value; } }

        protected override void OnEditValueChanged()
        {
            // Check edits that share a RadioGroupIndex in one parent act as radio buttons.
            if (Checked && Properties.RadioGroupIndex >= 0 && Parent != null)
                foreach (Control c in Parent.Controls)
                    if (c != this && c is CheckEdit other && other.Properties.RadioGroupIndex == Properties.RadioGroupIndex) other.Checked = false;
            base.OnEditValueChanged();
            Properties.RaiseCheckedChanged(this, EventArgs.Empty);
        }
        protected override void ApplyProperties()
        {
            box.Text = Properties.Caption;
            box.ThreeState = Properties.AllowGrayed;
            box.AutoCheck = !Properties.ReadOnly;
        }
        protected override void UpdateDisplay() { box.CheckState = CheckState; }
    }

    public class RadioGroup : BaseEdit
    {
        readonly TableLayoutPanel panel = new TableLayoutPanel();
        public RadioGroup() { Host(panel); }
        protected override RepositoryItem CreateRepositoryItem() { return new RepositoryItemRadioGroup(); }
        public new RepositoryItemRadioGroup Properties => (RepositoryItemRadioGroup)base.Properties;
        public event EventHandler SelectedIndexChanged { add { Properties.SelectedIndexChanged += value; } remove { Properties.SelectedIndexChanged -= value; } }

        public int SelectedIndex
        {
            get { return Properties.Items.GetItemIndexByValue(EditValue); }
            set { EditValue = value >= 0 && value < Properties.Items.Count ? Properties.Items[value].Value : null; }
        }
        protected override void OnEditValueChanged()
        {
            base.OnEditValueChanged();
            Properties.RaiseSelectedIndexChanged(this, EventArgs.Empty);
        }
        protected override void ApplyProperties()
        {
            panel.SuspendLayout();
            panel.Controls.Clear();
            int n = Properties.Items.Count;
            int cols = Properties.Columns > 0 ? Properties.Columns : (Width > 2 * Height ? Math.Max(1, n) : 1);
            panel.ColumnCount = cols;
            panel.RowCount = Math.Max(1, (n + cols - 1) / cols);
            panel.ColumnStyles.Clear();
            panel.RowStyles.Clear();
            for (int c = 0; c < cols; c++) panel.ColumnStyles.Add(new ColumnStyle(SizeType.Percent, 100f / cols));
            for (int r = 0; r < panel.RowCount; r++) panel.RowStyles.Add(new RowStyle(SizeType.Percent, 100f / panel.RowCount));
            for (int i = 0; i < n; i++)
            {
                var item = Properties.Items[i];
                var rb = new RadioButton { Text = item.Description, Enabled = item.Enabled, Tag = i, Dock = DockStyle.Fill, AutoCheck = !Properties.ReadOnly };
                rb.CheckedChanged += (s, e) => { var b = (RadioButton)s; if (!Syncing && b.Checked) SelectedIndex = (int)b.Tag; };
                panel.Controls.Add(rb, i % cols, i / cols);
            }
            panel.ResumeLayout();
        }
        protected override void UpdateDisplay()
        {
            int sel = SelectedIndex;
            foreach (Control c in panel.Controls) ((RadioButton)c).Checked = (int)c.Tag == sel;
        }
    }

    public class PictureEdit : BaseEdit
    {
        readonly PictureBox box = new PictureBox();
        public PictureEdit() { Host(box); }
        protected override RepositoryItem CreateRepositoryItem() { return new RepositoryItemPictureEdit(); }
        public new RepositoryItemPictureEdit Properties => (RepositoryItemPictureEdit)base.Properties;
        public Image Image { get { return ToImage(EditValue); } set { EditValue = value; } }

        internal static Image ToImage(object value)
        {
            if (value is Image i) return i;
            if (value is byte[] b && b.Length > 0)
                try { return Image.FromStream(new MemoryStream(b)); } catch (ArgumentException) { }
            return null;
        }
        protected override void ApplyProperties()
        {
            var m = Properties.SizeMode;
            box.SizeMode = m == PictureSizeMode.Stretch ? PictureBoxSizeMode.StretchImage
                : m == PictureSizeMode.Zoom || m == PictureSizeMode.Squeeze ? PictureBoxSizeMode.Zoom
                : Properties.PictureAlignment == ContentAlignment.MiddleCenter ? PictureBoxSizeMode.CenterImage : PictureBoxSizeMode.Normal;
            box.BorderStyle = Properties.BorderStyle == BorderStyles.NoBorder || Properties.BorderStyle == BorderStyles.Default ? System.Windows.Forms.BorderStyle.None : System.Windows.Forms.BorderStyle.FixedSingle;
        }
        protected override void UpdateDisplay()
        {
            var img = Image;
            if (img != null && Properties.SizeMode == PictureSizeMode.Squeeze && img.Width <= box.Width && img.Height <= box.Height)
                box.SizeMode = PictureBoxSizeMode.CenterImage;
            else if (img != null) ApplyProperties();
            box.Image = img;
        }
    }

    public class ProgressBarControl : BaseEdit
    {
        readonly ProgressBar bar = new ProgressBar();
        public ProgressBarControl() { Host(bar); base.EditValue = 0; }
        protected override RepositoryItem CreateRepositoryItem() { return new RepositoryItemProgressBar(); }
        public new RepositoryItemProgressBar Properties => (RepositoryItemProgressBar)base.Properties;
        public int Position
        {
            get { try { return Convert.ToInt32(EditValue ?? 0); } catch (Exception) { return 0; } }
            set { EditValue = Math.Max(Properties.Minimum, Math.Min(Properties.Maximum, value)); }
        }
        protected override void ApplyProperties()
        {
            bar.Minimum = Math.Min(Properties.Minimum, Properties.Maximum);
            bar.Maximum = Properties.Maximum;
            bar.Step = Properties.Step;
        }
        protected override void UpdateDisplay() { bar.Value = Math.Max(bar.Minimum, Math.Min(bar.Maximum, Position)); }
    }

    public class TrackBarControl : BaseEdit
    {
        readonly TrackBar bar = new TrackBar { AutoSize = false };
        public TrackBarControl()
        {
            bar.ValueChanged += (s, e) => { if (!Syncing) SetEditValue(bar.Value, false); };
            Host(bar);
            base.EditValue = 0;
        }
        protected override RepositoryItem CreateRepositoryItem() { return new RepositoryItemTrackBar(); }
        public new RepositoryItemTrackBar Properties => (RepositoryItemTrackBar)base.Properties;
        public int Value
        {
            get { try { return Convert.ToInt32(EditValue ?? 0); } catch (Exception) { return 0; } }
            set { EditValue = value; }
        }
        protected override void ApplyProperties()
        {
            bar.Minimum = Math.Min(Properties.Minimum, Properties.Maximum);
            bar.Maximum = Properties.Maximum;
            bar.SmallChange = Properties.SmallChange;
            bar.LargeChange = Properties.LargeChange;
            bar.TickFrequency = Math.Max(1, Properties.TickFrequency);
            bar.TickStyle = Properties.TickStyle;
            bar.Orientation = Properties.Orientation;
        }
        protected override void UpdateDisplay() { bar.Value = Math.Max(bar.Minimum, Math.Min(bar.Maximum, Value)); }
    }

    public class ZoomTrackBarControl : TrackBarControl
    {
        protected override RepositoryItem CreateRepositoryItem() { return new RepositoryItemZoomTrackBar(); }
        public new RepositoryItemZoomTrackBar Properties => (RepositoryItemZoomTrackBar)base.Properties;
    }
}
