// Stand-in for LogicNP.ShComboBoxControl (ShComboBox): a drop-down of "My Computer" and the drives of this machine.
using System;
using System.IO;
using System.Windows.Forms;

namespace LogicNP.ShComboBoxControl
{
    public enum SpecialFolders { Drives }

    public class ComboBoxItem
    {
        internal ComboBoxItem(string text, string path) { Text = text; DisplayName = text; Path = path; }
        public string Text { get; set; }
        public string DisplayName { get; }
        public string Path { get; }
        public override string ToString() => Text;
    }

    public class ItemAddedEventArgs : EventArgs
    {
        public ItemAddedEventArgs(ComboBoxItem item) { ComboBoxItem = item; }
        public ComboBoxItem ComboBoxItem { get; }
    }

    public class ShComboBox : ComboBox
    {
        public ShComboBox() { DropDownStyle = ComboBoxStyle.DropDownList; }

        public event EventHandler<ItemAddedEventArgs> ItemAdded;
        public event EventHandler ItemSelected;
        public event EventHandler SelectionChanged;

        public new ComboBoxItem SelectedItem { get => (ComboBoxItem)base.SelectedItem; set => base.SelectedItem = value; }

        /// <summary>Lists "My Computer" (no path) and under it each drive; each item passes ItemAdded before it shows.</summary>
        public void SetSpecialFolder(SpecialFolders folder)
        {
            Items.Clear();
            Add(new ComboBoxItem("My Computer", ""));
            foreach (var d in DriveInfo.GetDrives())
                if (d.IsReady && d.DriveType != DriveType.Ram && d.DriveType != DriveType.Unknown)
                    Add(new ComboBoxItem(d.Name, d.RootDirectory.FullName));
        }

        private void Add(ComboBoxItem item)
        {
            ItemAdded?.Invoke(this, new ItemAddedEventArgs(item));
            Items.Add(item);
        }

        public void SelectItem(int index) => SelectedIndex = index;

        /// <summary>Selects the item of a folder, adding one when the list has none.</summary>
        public void SetPath(string path)
        {
            string want = path.Length > 1 ? path.TrimEnd('/', '\\') : path;
            foreach (ComboBoxItem item in Items)
                if ((item.Path.Length > 1 ? item.Path.TrimEnd('/', '\\') : item.Path) == want) { SelectedItem = item; return; }
            var added = new ComboBoxItem(System.IO.Path.GetFileName(want) is var n && n != "" ? n : path, path);
            Add(added);
            SelectedItem = added;
        }

        protected override void OnSelectedIndexChanged(EventArgs e)
        {
            base.OnSelectedIndexChanged(e);
            SelectionChanged?.Invoke(this, e);
        }

        protected override void OnSelectionChangeCommitted(EventArgs e)
        {
            base.OnSelectionChangeCommitted(e);
            ItemSelected?.Invoke(this, e);
        }
    }
}
