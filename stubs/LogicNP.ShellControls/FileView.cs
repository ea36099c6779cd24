// Stand-in for LogicNP.FileViewControl (FileView): a ListView of the files and folders of a folder, with the shell
// icon of a file through Utilities.
using System;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Windows.Forms;

namespace LogicNP.FileViewControl
{
    public enum ShellIconTypes { LargeIcon, Thumbnail }
    public enum ViewStyles { LargeIcons, Details }

    public class FileViewEventArgs : EventArgs { }

    public class ShellUtilities
    {
        /// <summary>The icon that the system gives a file; a thumbnail is asked as the large icon.</summary>
        public Icon GetShellIconFromPath(string path, ShellIconTypes type) => Icon.ExtractAssociatedIcon(path);
    }

    public class FileView : ListView
    {
        private string folder;

        public FileView(IContainer container) { container?.Add(this); }

        public ShellUtilities Utilities { get; } = new ShellUtilities();
        public bool ShowFolders { get; set; } = true;
        public bool AllowDragDrop { get => AllowDrop; set => AllowDrop = value; }
        public bool AllowItemRenaming { get => LabelEdit; set => LabelEdit = value; }
        public bool AllowMultipleSelection { get => MultiSelect; set => MultiSelect = value; }
        public bool AllowZipFolders { get; set; }
        public bool AutoUpdate { get; set; }

        public ViewStyles ViewStyle
        {
            get => View == View.Details ? ViewStyles.Details : ViewStyles.LargeIcons;
            set => View = value == ViewStyles.Details ? View.Details : View.LargeIcon;
        }

        public string CurrentFolder
        {
            get => folder;
            set { folder = value; RefreshView(); }
        }

        public void RefreshView()
        {
            Items.Clear();
            if (Columns.Count == 0) { Columns.Add("Name", 200); Columns.Add("Size", 80); Columns.Add("Modified", 120); }
            if (string.IsNullOrEmpty(folder) || !Directory.Exists(folder)) return;
            if (ShowFolders)
                foreach (var d in Directory.GetDirectories(folder))
                    Items.Add(new ListViewItem(new[] { Path.GetFileName(d), "", Directory.GetLastWriteTime(d).ToString() }));
            foreach (var f in new DirectoryInfo(folder).GetFiles())
                Items.Add(new ListViewItem(new[] { f.Name, f.Length.ToString(), f.LastWriteTime.ToString() }));
        }
    }
}
