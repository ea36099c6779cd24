// Stands in for the DevExpress list boxes (ListBoxControl, CheckedListBoxControl, ImageListBoxControl) over the
// Windows Forms ListBox and CheckedListBox.
using System;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.XtraEditors.Controls;

namespace DevExpress.XtraEditors
{
    public class BaseListBoxControl : ListBox, System.ComponentModel.ISupportInitialize
    {
        public void BeginInit() { }
        public void EndInit() { }
        public BaseListBoxControl() { Appearance.Changed += (s, e) => Appearance.ApplyTo(this); }
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public new ImageList ImageList { get; set; }
    }

    public class ListBoxControl : BaseListBoxControl { }

    public class ImageListBoxItemCollection
    {
        readonly ListBox.ObjectCollection items;
        internal ImageListBoxItemCollection(ListBox.ObjectCollection items) { this.items = items; }
        public int Count => items.Count;
        public object this[int index] { get { return items[index]; } set { items[index] = value; } }
        public int Add(object value, int imageIndex) { return items.Add(new ImageListBoxItem(value, imageIndex)); }
        public void Insert(int index, object item) { items.Insert(index, item); }
        public void RemoveAt(int index) { items.RemoveAt(index); }
        public void Clear() { items.Clear(); }
    }

    public class ImageListBoxControl : BaseListBoxControl
    {
        public ImageListBoxControl() { DrawMode = DrawMode.OwnerDrawFixed; ItemHeight = 18; Items = new ImageListBoxItemCollection(base.Items); }
        public new ImageListBoxItemCollection Items { get; }
        protected override void OnDrawItem(DrawItemEventArgs e)
        {
            e.DrawBackground();
            if (e.Index >= 0 && e.Index < Items.Count)
            {
                var item = Items[e.Index];
                int x = e.Bounds.Left + 2;
                if (item is ImageListBoxItem ii && ImageList != null && ii.ImageIndex >= 0 && ii.ImageIndex < ImageList.Images.Count)
                {
                    e.Graphics.DrawImage(ImageList.Images[ii.ImageIndex], x, e.Bounds.Top + 1);
                    x += ImageList.ImageSize.Width + 2;
                }
                TextRenderer.DrawText(e.Graphics, GetItemText(item), e.Font, new Point(x, e.Bounds.Top + 1), e.ForeColor);
            }
            e.DrawFocusRectangle();
            base.OnDrawItem(e);
        }
    }

    public class CheckedListBoxControl : CheckedListBox, System.ComponentModel.ISupportInitialize
    {
        public void BeginInit() { }
        public void EndInit() { }
        public CheckedListBoxControl()
        {
            Items = new CheckedListBoxItemCollection(this);
            Appearance.Changed += (s, e) => Appearance.ApplyTo(this);
            base.ItemCheck += OnBaseItemCheck;
        }
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public SortOrder SortOrder { get; set; }
        public new CheckedListBoxItemCollection Items { get; }
        public new event Controls.ItemCheckEventHandler ItemCheck;
        internal ObjectCollection BaseItems => base.Items;

        // The item keeps the new state; a handler may change it again, and that state is the one shown.
        void OnBaseItemCheck(object sender, System.Windows.Forms.ItemCheckEventArgs e)
        {
            var item = Items[e.Index];
            item.SetState(e.NewValue);
            ItemCheck?.Invoke(this, new Controls.ItemCheckEventArgs(e.Index, e.NewValue));
            e.NewValue = item.CheckState;
        }

        internal void OnItemStateSet(CheckedListBoxItem item)
        {
            int i = base.Items.IndexOf(item);
            if (i >= 0 && GetItemCheckState(i) != item.CheckState) SetItemCheckState(i, item.CheckState);
        }

    }

    public class CheckedListBoxItemCollection : System.Collections.IEnumerable
    {
        readonly CheckedListBoxControl owner;
        internal CheckedListBoxItemCollection(CheckedListBoxControl owner) { this.owner = owner; }
        public int Count => owner.BaseItems.Count;
        public CheckedListBoxItem this[int index] => (CheckedListBoxItem)owner.BaseItems[index];
        public System.Collections.IEnumerator GetEnumerator() { return owner.BaseItems.GetEnumerator(); }
        public void Clear() { owner.BaseItems.Clear(); }
        public int Add(object value) { return Add(value as CheckedListBoxItem ?? new CheckedListBoxItem(value)); }
        public int Add(object value, CheckState state, bool enabled)
        {
            var item = value as CheckedListBoxItem ?? new CheckedListBoxItem(value);
            item.SetState(state);
            item.Enabled = enabled;
            return Add(item);
        }
        public int Add(CheckedListBoxItem item)
        {
            int i = owner.BaseItems.Count;
            if (owner.SortOrder != SortOrder.None)
            {
                int sign = owner.SortOrder == SortOrder.Descending ? -1 : 1;
                i = 0;
                while (i < owner.BaseItems.Count && sign * string.Compare(owner.BaseItems[i].ToString(), item.ToString(), StringComparison.CurrentCulture) <= 0) i++;
            }
            owner.BaseItems.Insert(i, item);
            item.Owner = owner.OnItemStateSet;
            if (item.CheckState != CheckState.Unchecked) owner.SetItemCheckState(i, item.CheckState);
            return i;
        }
    }
}
