// Stand-in for LogicNP.FolderViewControl (FolderView and its nodes, events and FolderBrowserDialog): a TreeView of
// the folders under a root folder or a special folder, filled as nodes expand.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using System.Linq;
using System.Windows.Forms;

namespace LogicNP.FolderViewControl
{
    public enum SpecialFolders { Desktop, Drives, MyComputer, Network }
    public enum NodeCheckStates { Unchecked, Checked }

    public class FOVTreeNode : TreeNode
    {
        internal SpecialFolders? Special;
        internal FOVTreeNode(string text, string path) : base(text) { Path = path; DisplayName = text; }

        public string Path { get; internal set; }
        public string DisplayName { get; }
        /// <summary>The node's identity for SelectNode: here, its path.</summary>
        public object Pidl => Path;
        public bool ShowCheckBox { get; set; } = true;
        public NodeCheckStates CheckState => Checked ? NodeCheckStates.Checked : NodeCheckStates.Unchecked;
        public bool IsSpecialFolder(SpecialFolders folder) => Special == folder;
        public void Delete() => Remove();
    }

    public class FolderViewEventArgs : EventArgs
    {
        public FolderViewEventArgs(FOVTreeNode node) { Node = node; }
        public FOVTreeNode Node { get; }
    }

    public class FolderViewCancelEventArgs : CancelEventArgs
    {
        public FolderViewCancelEventArgs(FOVTreeNode node) { }
    }

    public class BeforeShellCommandExecuteEventArgs : CancelEventArgs
    {
        public BeforeShellCommandExecuteEventArgs(string command) { CommandStr = command; }
        public string CommandStr { get; }
    }

    public class FolderViewDragDropEventArgs : EventArgs
    {
        public FolderViewDragDropEventArgs(IDataObject data, FOVTreeNode node) { Data = data; Node = node; }
        public IDataObject Data { get; }
        public FOVTreeNode Node { get; }
        public bool DoDefaultShellDropAction { get; set; } = true;
    }

    public class FolderViewCustomContextMenuItemSelectEventArgs : EventArgs
    {
        public FolderViewCustomContextMenuItemSelectEventArgs(string caption, FOVTreeNode node) { Caption = caption; Node = node; }
        public string Caption { get; }
        public FOVTreeNode Node { get; }
    }

    public class ShellMenuItem
    {
        internal ShellMenu Menu;
        internal string Command;
        public string Caption { get; set; }
        public int Index => Menu.Items.IndexOf(this);
    }

    /// <summary>A node's context menu: the shell's own items (with a command) and the ones the caller inserts.</summary>
    public class ShellMenu
    {
        internal readonly List<ShellMenuItem> Items = new List<ShellMenuItem>();

        internal ShellMenu(params string[] shellCommands)
        {
            foreach (var c in shellCommands)
                Items.Add(new ShellMenuItem { Menu = this, Command = c, Caption = char.ToUpper(c[0]) + c.Substring(1) });
        }

        public ShellMenuItem FindItem(string command) => Items.FirstOrDefault(i => i.Command == command);
        public void RemoveItem(int index) => Items.RemoveAt(index);

        public ShellMenuItem InsertItem(string caption, int index)
        {
            var item = new ShellMenuItem { Menu = this, Caption = caption };
            Items.Insert(Math.Min(index, Items.Count), item);
            return item;
        }
    }

    public class PopupContextMenuEventArgs : EventArgs
    {
        public PopupContextMenuEventArgs(ShellMenu menu) { ShellMenu = menu; }
        public ShellMenu ShellMenu { get; }
    }

    public delegate void FolderViewEventHandler(object sender, FolderViewEventArgs e);
    public delegate void FolderViewCancelEventHandler(object sender, FolderViewCancelEventArgs e);

    public class FolderView : TreeView
    {
        private const string Dummy = "\0";
        private List<FOVTreeNode> walk;
        private int walkAt;
        private string rootFolder;
        private SpecialFolders rootSpecial;

        public FolderView()
        {
            AllowDrop = true;
            LabelEdit = true;
        }

        public bool AllowZipFolders { get; set; }
        public bool AutoUpdate { get; set; }
        public bool HasButtons { get => ShowPlusMinus; set => ShowPlusMinus = value; }
        /// <summary>Every folder node shows an expand button until it is opened, as with this set to False.</summary>
        public bool QueryHasSubFolders { get; set; }
        public int NodeHeight { get => ItemHeight; set => ItemHeight = value; }
        public bool ShowCheckBoxes { get => CheckBoxes; set => CheckBoxes = value; }
        public new FOVTreeNode SelectedNode { get => (FOVTreeNode)base.SelectedNode; set => base.SelectedNode = value; }

        public new event FolderViewEventHandler AfterSelect;
        public new event FolderViewCancelEventHandler BeforeExpand;
        public event FolderViewEventHandler NodeAdd;
        public event EventHandler<PopupContextMenuEventArgs> PopupContextMenu;
        public event EventHandler<FolderViewCustomContextMenuItemSelectEventArgs> CustomContextMenuItemSelect;
        public event EventHandler<BeforeShellCommandExecuteEventArgs> BeforeShellCommandExecute;
        public event EventHandler<FolderViewDragDropEventArgs> FolderViewDragDrop;

        /// <summary>The folder at the root of the tree.</summary>
        public string RootFolder
        {
            get => rootFolder;
            set
            {
                rootFolder = value;
                Nodes.Clear();
                string name = Path.GetFileName(Norm(value));
                var root = AddNode(Nodes, new FOVTreeNode(name != "" ? name : value, value));
                root?.Expand();
            }
        }

        public void SetSpecialFolderAsRoot(SpecialFolders folder)
        {
            rootFolder = null;
            rootSpecial = folder;
            Nodes.Clear();
            var root = AddNode(Nodes, SpecialNode(folder));
            root?.Expand();
        }

        /// <summary>Reads the tree again from its root.</summary>
        public void RefreshView()
        {
            if (rootFolder != null) RootFolder = rootFolder; else SetSpecialFolderAsRoot(rootSpecial);
        }

        private static FOVTreeNode SpecialNode(SpecialFolders folder)
        {
            switch (folder)
            {
                case SpecialFolders.Desktop:
                    string desktop = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory);
                    if (!Directory.Exists(desktop)) desktop = Environment.GetFolderPath(Environment.SpecialFolder.UserProfile);
                    return new FOVTreeNode("Desktop", desktop) { Special = folder };
                case SpecialFolders.Network:
                    return new FOVTreeNode("Network", "") { Special = folder };
                default:
                    return new FOVTreeNode("My Computer", "") { Special = SpecialFolders.MyComputer };
            }
        }

        /// <summary>Adds a node, raises NodeAdd (whose handler may delete it) and marks it expandable.</summary>
        private FOVTreeNode AddNode(TreeNodeCollection into, FOVTreeNode node)
        {
            into.Add(node);
            NodeAdd?.Invoke(this, new FolderViewEventArgs(node));
            if (node.TreeView == null) return null;
            node.Nodes.Add(Dummy);
            return node;
        }

        private void Fill(FOVTreeNode node)
        {
            if (node.Nodes.Count != 1 || node.Nodes[0].Text != Dummy) return;
            node.Nodes.Clear();
            var children = new List<FOVTreeNode>();
            if (node.Special == SpecialFolders.Desktop) children.Add(SpecialNode(SpecialFolders.MyComputer));
            if (node.Special == SpecialFolders.MyComputer)
            {
                foreach (var d in DriveInfo.GetDrives())
                    if (d.IsReady && d.DriveType != DriveType.Ram && d.DriveType != DriveType.Unknown)
                        children.Add(new FOVTreeNode(d.Name, d.RootDirectory.FullName));
            }
            else if (Directory.Exists(node.Path))
            {
                try
                {
                    foreach (var dir in Directory.GetDirectories(node.Path).OrderBy(d => d, StringComparer.OrdinalIgnoreCase))
                        if ((File.GetAttributes(dir) & FileAttributes.Hidden) == 0 && !Path.GetFileName(dir).StartsWith("."))
                            children.Add(new FOVTreeNode(Path.GetFileName(dir), dir));
                }
                catch (UnauthorizedAccessException) { }
            }
            foreach (var c in children) AddNode(node.Nodes, c);
        }

        protected override void OnBeforeExpand(TreeViewCancelEventArgs e)
        {
            var args = new FolderViewCancelEventArgs((FOVTreeNode)e.Node);
            BeforeExpand?.Invoke(this, args);
            e.Cancel = args.Cancel;
            if (!e.Cancel) Fill((FOVTreeNode)e.Node);
            base.OnBeforeExpand(e);
        }

        protected override void OnAfterSelect(TreeViewEventArgs e)
        {
            base.OnAfterSelect(e);
            AfterSelect?.Invoke(this, new FolderViewEventArgs((FOVTreeNode)e.Node));
        }

        /// <summary>Selects the node of a folder (a path or a node's Pidl), expanding the nodes on the way.</summary>
        public bool SelectNode(object pidlOrPath, bool expand)
        {
            string target = Norm(Path.GetFullPath(Convert.ToString(pidlOrPath)));
            TreeNodeCollection level = Nodes;
            while (true)
            {
                FOVTreeNode inner = null, special = null;
                foreach (var n in level.OfType<FOVTreeNode>())
                {
                    string p = Norm(n.Path ?? "");
                    if (p == target)
                    {
                        SelectedNode = n;
                        if (expand) n.Expand();
                        return true;
                    }
                    if (p != "" && target.StartsWith(p.EndsWith("/") ? p : p + "/")) inner = n;
                    else if (n.Special != null) special = special ?? n;
                }
                var next = inner ?? special;
                if (next == null) return false;
                Fill(next);
                next.Expand();
                level = next.Nodes;
            }
        }

        private static string Norm(string path) => path.Length > 1 ? path.TrimEnd('/', '\\') : path;

        /// <summary>Makes a "New Folder" in the selected folder and adds its node; with editLabel its name is edited.</summary>
        public FOVTreeNode CreateNewFolder(bool editLabel)
        {
            var parent = SelectedNode;
            if (parent == null || !Directory.Exists(parent.Path)) return null;
            string dir = Path.Combine(parent.Path, "New Folder");
            for (int i = 2; Directory.Exists(dir); i++) dir = Path.Combine(parent.Path, "New Folder (" + i + ")");
            Directory.CreateDirectory(dir);
            Fill(parent);
            var node = parent.Nodes.OfType<FOVTreeNode>().FirstOrDefault(n => n.Path == dir)
                ?? AddNode(parent.Nodes, new FOVTreeNode(Path.GetFileName(dir), dir));
            if (node != null && editLabel) node.BeginEdit();
            return node;
        }

        protected override void OnAfterLabelEdit(NodeLabelEditEventArgs e)
        {
            base.OnAfterLabelEdit(e);
            var node = e.Node as FOVTreeNode;
            if (e.CancelEdit || string.IsNullOrEmpty(e.Label) || node == null || !Directory.Exists(node.Path)) { e.CancelEdit = true; return; }
            string to = Path.Combine(Path.GetDirectoryName(node.Path), e.Label);
            Directory.Move(node.Path, to);
            node.Path = to;
        }

        /// <summary>Starts a walk over the nodes the tree holds, in display order.</summary>
        public FOVTreeNode GetFirstNode()
        {
            walk = new List<FOVTreeNode>();
            void Add(TreeNodeCollection c) { foreach (TreeNode t in c) if (t is FOVTreeNode n) { walk.Add(n); Add(n.Nodes); } }
            Add(Nodes);
            walkAt = 0;
            return GetNextNode();
        }

        public FOVTreeNode GetNextNode() => walk != null && walkAt < walk.Count ? walk[walkAt++] : null;

        protected override void OnNodeMouseClick(TreeNodeMouseClickEventArgs e)
        {
            base.OnNodeMouseClick(e);
            if (e.Button != MouseButtons.Right || !(e.Node is FOVTreeNode node)) return;
            SelectedNode = node;
            var menu = new ShellMenu("delete", "properties");
            PopupContextMenu?.Invoke(this, new PopupContextMenuEventArgs(menu));
            var strip = new ContextMenuStrip();
            foreach (var item in menu.Items)
            {
                var i = item;
                strip.Items.Add(i.Caption.Replace("&&", "&"), null, (s, a) =>
                {
                    if (i.Command == null)
                        CustomContextMenuItemSelect?.Invoke(this, new FolderViewCustomContextMenuItemSelectEventArgs(i.Caption, node));
                    else
                    {
                        var args = new BeforeShellCommandExecuteEventArgs(i.Command);
                        BeforeShellCommandExecute?.Invoke(this, args);
                        if (!args.Cancel && i.Command == "delete" && Directory.Exists(node.Path))
                        {
                            Directory.Delete(node.Path, true);
                            node.Delete();
                        }
                    }
                });
            }
            strip.Show(this, e.Location);
        }

        protected override void OnDragOver(DragEventArgs e)
        {
            base.OnDragOver(e);
            if (e.Data.GetDataPresent(DataFormats.FileDrop)) e.Effect = DragDropEffects.Copy;
        }

        protected override void OnDragDrop(DragEventArgs e)
        {
            base.OnDragDrop(e);
            var node = GetNodeAt(PointToClient(new System.Drawing.Point(e.X, e.Y))) as FOVTreeNode;
            FolderViewDragDrop?.Invoke(this, new FolderViewDragDropEventArgs(e.Data, node));
        }
    }

    /// <summary>A dialog to pick a folder.</summary>
    public class FolderBrowserDialog : IDisposable
    {
        private readonly System.Windows.Forms.FolderBrowserDialog dialog = new System.Windows.Forms.FolderBrowserDialog();
        public string SelectedPath { get => dialog.SelectedPath; set => dialog.SelectedPath = value; }
        public DialogResult ShowDialog() => dialog.ShowDialog();
        public void Dispose() => dialog.Dispose();
    }
}
