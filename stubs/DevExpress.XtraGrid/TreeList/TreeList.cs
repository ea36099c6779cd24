// Stands in for DevExpress.XtraTreeList: a TreeList over a Windows Forms TreeView. Nodes carry one value per column
// (AppendNode) or the record they were made from (DataSource with KeyFieldName/ParentFieldName); a node shows the
// texts of the visible columns side by side. Prints and exports its nodes as a table.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.XtraEditors.Repository;
using DevExpress.XtraPrinting;
using DevExpress.XtraTreeList.Columns;
using DevExpress.XtraTreeList.Nodes;

namespace DevExpress.XtraTreeList
{
    public enum HitInfoType { None, Empty, Cell, Column, Button, StateImage, SelectImage, RowIndicator, Row, Check }
    public enum ScrollVisibility { Never, Always, Auto }
    public enum ShowButtonModeEnum { Default, ShowAlways, ShowForFocusedRow, ShowForFocusedCell, ShowOnlyInEditor }

    public class FocusedNodeChangedEventArgs : EventArgs
    {
        public FocusedNodeChangedEventArgs(TreeListNode node) { Node = node; }
        public TreeListNode Node { get; private set; }
    }
    public delegate void FocusedNodeChangedEventHandler(object sender, FocusedNodeChangedEventArgs e);

    public class NodeEventArgs : EventArgs
    {
        public NodeEventArgs(TreeListNode node) { Node = node; }
        public TreeListNode Node { get; private set; }
    }
    public delegate void NodeEventHandler(object sender, NodeEventArgs e);

    public class TreeListHitInfo
    {
        public HitInfoType HitInfoType { get; internal set; }
        public TreeListNode Node { get; internal set; }
        public TreeListColumn Column { get; internal set; }
    }

    public class TreeListMultiSelection : IEnumerable
    {
        readonly TreeList tree;
        internal TreeListMultiSelection(TreeList tree) { this.tree = tree; }
        List<TreeListNode> Items { get { var n = tree.FocusedNode; return n == null ? new List<TreeListNode>() : new List<TreeListNode> { n }; } }
        public int Count { get { return Items.Count; } }
        public TreeListNode this[int index] { get { return Items[index]; } }
        public IEnumerator GetEnumerator() { return Items.GetEnumerator(); }
    }

    public class TreeList : PrintableControl, ISupportInitialize
    {
        internal readonly TreeView View = new TreeView { Dock = DockStyle.Fill, HideSelection = false, BorderStyle = System.Windows.Forms.BorderStyle.None };
        public new DevExpress.XtraEditors.Controls.BorderStyles BorderStyle { get; set; }
        public ShowButtonModeEnum ShowButtonMode { get; set; }
        object dataSource;
        TreeListNode lastFocused;
        int nextId;
        internal bool loading;

        public TreeList()
        {
            Controls.Add(View);
            Columns = new TreeListColumnCollection(this);
            Nodes = new TreeListNodes(this, null);
            Selection = new TreeListMultiSelection(this);
            View.AfterSelect += (s, e) => OnFocusChanged();
            View.AfterCheck += (s, e) =>
            {
                var n = e.Node.Tag as TreeListNode;
                if (n == null || loading) return;
                if (CheckColumn != null) n.SetValue(CheckColumn, e.Node.Checked);
                AfterCheckNode?.Invoke(this, new NodeEventArgs(n));
            };
            View.MouseDown += (s, e) => { var t = View.GetNodeAt(e.Location); if (t != null && e.Button == MouseButtons.Right) View.SelectedNode = t; OnMouseDown(e); };
            View.MouseUp += (s, e) => OnMouseUp(e);
            View.MouseClick += (s, e) => OnMouseClick(e);
            View.MouseDoubleClick += (s, e) => OnMouseDoubleClick(e);
            View.MouseMove += (s, e) => OnMouseMove(e);
            View.Click += (s, e) => OnClick(e);
            View.DoubleClick += (s, e) => OnDoubleClick(e);
            View.KeyDown += (s, e) => OnKeyDown(e);
            View.KeyUp += (s, e) => OnKeyUp(e);
            View.KeyPress += (s, e) => OnKeyPress(e);
            View.GotFocus += (s, e) => OnGotFocus(e);
            View.LostFocus += (s, e) => OnLostFocus(e);
            View.ItemDrag += (s, e) => { if (OptionsBehavior.DragNodes) View.DoDragDrop(e.Item, DragDropEffects.Move); };
            View.DrawNode += (s, e) => DrawNode(e);
        }

        public TreeListColumnCollection Columns { get; private set; }
        public TreeListNodes Nodes { get; private set; }
        public TreeListMultiSelection Selection { get; private set; }
        public TreeListOptionsView OptionsView { get; } = new TreeListOptionsView();
        public TreeListOptionsBehavior OptionsBehavior { get; } = new TreeListOptionsBehavior();
        public TreeListOptionsSelection OptionsSelection { get; } = new TreeListOptionsSelection();
        public TreeListOptionsMenu OptionsMenu { get; } = new TreeListOptionsMenu();
        public TreeListOptionsLayout OptionsLayout { get; } = new TreeListOptionsLayout();
        public TreeListAppearanceCollection Appearance { get; } = new TreeListAppearanceCollection();
        public RepositoryItemCollection RepositoryItems { get; } = new RepositoryItemCollection();
        public DevExpress.LookAndFeel.UserLookAndFeel LookAndFeel { get; } = new DevExpress.LookAndFeel.UserLookAndFeel();
        public string KeyFieldName { get; set; } = "ID";
        public string ParentFieldName { get; set; } = "ParentID";
        public string PreviewFieldName { get; set; }
        public int TreeLevelWidth { get { return View.Indent; } set { View.Indent = Math.Max(0, value); } }
        public bool BestFitVisibleOnly { get; set; }
        public ScrollVisibility HorzScrollVisibility { get; set; }
        public ScrollVisibility VertScrollVisibility { get; set; }
        public object SelectImageList { get { return View.ImageList; } set { View.ImageList = Images(value); } }
        public object StateImageList { get { return View.StateImageList; } set { View.StateImageList = Images(value); } }
        public int RowHeight { get; set; } = -1;
        public int AllNodesCount { get { return AllNodes().Count(); } }

        static ImageList Images(object value)
        {
            var list = value as ImageList;
            if (list != null || value == null) return list;
            var col = value as ImageCollection;
            if (col == null) return null;
            list = new ImageList { ImageSize = col.ImageSize };
            foreach (Image i in col.Images) list.Images.Add(i);
            return list;
        }

        public event FocusedNodeChangedEventHandler FocusedNodeChanged;
        public event NodeEventHandler AfterCheckNode;

        public void BeginInit() { }
        public void EndInit() { ApplyOptions(); }
        public void BeginUnboundLoad() { View.BeginUpdate(); }
        public void EndUnboundLoad() { View.EndUpdate(); }

        internal void ApplyOptions()
        {
            View.CheckBoxes = OptionsView.ShowCheckBoxes;
            View.ShowPlusMinus = OptionsView.ShowButtons;
            View.ShowRootLines = OptionsView.ShowRoot;
            View.LabelEdit = false;
        }

        internal int NewId() { return nextId++; }

        public TreeListNode FocusedNode
        {
            get { return View.SelectedNode?.Tag as TreeListNode; }
            set { View.SelectedNode = value?.TreeNode; OnFocusChanged(); }
        }
        public void SetFocusedNode(TreeListNode node) { FocusedNode = node; node?.TreeNode.EnsureVisible(); }

        void OnFocusChanged()
        {
            var now = FocusedNode;
            if (now == lastFocused) return;
            lastFocused = now;
            FocusedNodeChanged?.Invoke(this, new FocusedNodeChangedEventArgs(now));
        }

        public TreeListNode AppendNode(object nodeData, TreeListNode parentNode) { return AppendNode(nodeData, parentNode, null); }
        public TreeListNode AppendNode(object nodeData, int parentNodeId) { return AppendNode(nodeData, FindNodeByID(parentNodeId)); }
        public TreeListNode AppendNode(object nodeData, TreeListNode parentNode, object tag)
        {
            var node = new TreeListNode(NewId(), this) { Tag = tag };
            if (nodeData is object[] values) node.Values = (object[])values.Clone();
            else if (nodeData is System.Data.DataRow row) node.Values = row.ItemArray;
            else if (nodeData != null) node.Values = new[] { nodeData };
            (parentNode?.Nodes ?? Nodes).Add(node);
            return node;
        }

        public void ClearNodes() { Nodes.Clear(); }
        public void DeleteNode(TreeListNode node) { (node.ParentNode?.Nodes ?? Nodes).Remove(node); }
        public void ExpandAll() { View.ExpandAll(); }
        public void CollapseAll() { View.CollapseAll(); }
        public void BestFitColumns() { }
        public void MoveFirst() { FocusedNode = Nodes.FirstNode; }
        public TreeListNode FindNodeByID(int id) { return AllNodes().FirstOrDefault(n => n.Id == id); }

        internal IEnumerable<TreeListNode> AllNodes() { return Walk(Nodes); }
        static IEnumerable<TreeListNode> Walk(TreeListNodes nodes)
        {
            foreach (TreeListNode n in nodes)
            {
                yield return n;
                foreach (var c in Walk(n.Nodes)) yield return c;
            }
        }

        internal IEnumerable<TreeListColumn> VisibleColumns
        {
            get { return Columns.Cast<TreeListColumn>().Where(c => c.Visible).OrderBy(c => c.VisibleIndex); }
        }

        // A check-edit column shows as the nodes' check boxes, the other visible columns as their text.
        internal TreeListColumn CheckColumn { get { return VisibleColumns.FirstOrDefault(c => c.ColumnEdit is RepositoryItemCheckEdit); } }

        internal void ColumnsChanged()
        {
            View.DrawMode = VisibleColumns.Where(c => c != CheckColumn).Skip(1).Any() ? TreeViewDrawMode.OwnerDrawText : TreeViewDrawMode.Normal;
            foreach (var n in AllNodes()) n.UpdateText();
        }

        // Columns sit side by side from the node's left edge; with AutoWidth they share the room left of the tree.
        internal List<Tuple<TreeListColumn, int, int>> ColumnBounds(int left)
        {
            var cols = VisibleColumns.Where(c => c != CheckColumn).ToList();
            int total = cols.Sum(c => c.Width), room = View.ClientSize.Width - left, x = left;
            var bounds = new List<Tuple<TreeListColumn, int, int>>();
            foreach (var c in cols)
            {
                int w = OptionsView.AutoWidth && total > 0 && room > total ? c.Width * room / total : c.Width;
                bounds.Add(Tuple.Create(c, x, w));
                x += w;
            }
            return bounds;
        }

        void DrawNode(DrawTreeNodeEventArgs e)
        {
            var n = e.Node.Tag as TreeListNode;
            if (n == null || e.Bounds.IsEmpty) { e.DrawDefault = true; return; }
            bool selected = (e.State & TreeNodeStates.Selected) != 0 && OptionsSelection.EnableAppearanceFocusedRow;
            var row = new Rectangle(e.Bounds.Left, e.Bounds.Top, Math.Max(e.Bounds.Width, View.ClientSize.Width - e.Bounds.Left), e.Bounds.Height);
            using (var back = new SolidBrush(selected ? SystemColors.Highlight : View.BackColor)) e.Graphics.FillRectangle(back, row);
            foreach (var b in ColumnBounds(e.Bounds.Left))
            {
                var fore = selected ? SystemColors.HighlightText : b.Item1.ColumnEdit is RepositoryItemHyperLinkEdit ? Color.Blue : View.ForeColor;
                TextRenderer.DrawText(e.Graphics, n.GetDisplayText(b.Item1), e.Node.NodeFont ?? View.Font, new Rectangle(b.Item2, e.Bounds.Top, b.Item3, e.Bounds.Height),
                    fore, TextFormatFlags.VerticalCenter | TextFormatFlags.EndEllipsis | TextFormatFlags.NoPrefix);
            }
        }

        internal static object Field(object record, string field)
        {
            if (record == null || string.IsNullOrEmpty(field)) return null;
            var p = TypeDescriptor.GetProperties(record).Find(field, true);
            return p?.GetValue(record);
        }

        // A bound tree makes a node per record and hangs each under the record whose key is its parent field.
        public object DataSource { get { return dataSource; } set { dataSource = value; RefreshDataSource(); } }
        // Cell edits are written to the node at once; nothing waits to be posted.
        public void PostEditor() { }

        public void RefreshDataSource()
        {
            var list = dataSource == null ? null : ListBindingHelper.GetList(dataSource) as IList;
            Nodes.Clear();
            if (list == null) return;
            View.BeginUpdate();
            try
            {
                var byKey = new Dictionary<object, TreeListNode>();
                var made = new List<TreeListNode>();
                foreach (var record in list)
                {
                    var node = new TreeListNode(NewId(), this) { Record = record };
                    made.Add(node);
                    var key = Field(record, KeyFieldName);
                    if (key != null && !byKey.ContainsKey(key)) byKey[key] = node;
                }
                foreach (var node in made)
                {
                    var parentKey = Field(node.Record, ParentFieldName);
                    if (parentKey is DBNull) parentKey = null;
                    TreeListNode parent = null;
                    if (parentKey != null && !(parentKey is string s && s.Length == 0)) byKey.TryGetValue(Key(parentKey), out parent);
                    (parent != null && parent != node ? parent.Nodes : Nodes).Add(node);
                }
            }
            finally { View.EndUpdate(); }
        }

        // A parent field may hold the parent record itself instead of its key.
        object Key(object parentValue)
        {
            var k = Field(parentValue, KeyFieldName);
            return k ?? parentValue;
        }

        public TreeListHitInfo CalcHitInfo(Point pt)
        {
            var h = View.HitTest(pt);
            var info = new TreeListHitInfo { Node = h.Node?.Tag as TreeListNode };
            switch (h.Location)
            {
                case TreeViewHitTestLocations.Label: case TreeViewHitTestLocations.RightOfLabel: info.HitInfoType = HitInfoType.Cell; break;
                case TreeViewHitTestLocations.PlusMinus: info.HitInfoType = HitInfoType.Button; break;
                case TreeViewHitTestLocations.StateImage: info.HitInfoType = HitInfoType.Check; break;
                case TreeViewHitTestLocations.Image: info.HitInfoType = HitInfoType.SelectImage; break;
                default: info.HitInfoType = info.Node != null ? HitInfoType.Row : HitInfoType.Empty; break;
            }
            if (info.Node != null)
            {
                info.Column = VisibleColumns.FirstOrDefault();
                foreach (var b in ColumnBounds(h.Node.Bounds.Left)) if (pt.X >= b.Item2) info.Column = b.Item1;
            }
            return info;
        }

        internal override void AddTo(PrintDoc doc)
        {
            var cols = VisibleColumns.ToList();
            var t = new PrintTable { Headers = cols.Select(c => c.GetCaption()).ToArray() };
            foreach (var n in AllNodes())
                t.Rows.Add(cols.Select((c, i) => (i == 0 ? new string(' ', 4 * n.Level) : "") + n.GetDisplayText(c)).ToArray());
            doc.AddTable(t);
        }
    }

    public class TreeListOptionsView
    {
        public bool ShowIndicator { get; set; } = true;
        public bool ShowColumns { get; set; } = true;
        public bool ShowHorzLines { get; set; } = true;
        public bool ShowVertLines { get; set; } = true;
        public bool ShowButtons { get; set; } = true;
        public bool ShowRoot { get; set; } = true;
        public bool ShowCheckBoxes { get; set; }
        public bool ShowFocusedFrame { get; set; } = true;
        public bool AutoWidth { get; set; } = true;
        public bool EnableAppearanceEvenRow { get; set; }
        public bool EnableAppearanceOddRow { get; set; }
    }
    public class TreeListOptionsBehavior
    {
        public bool Editable { get; set; } = true;
        public bool DragNodes { get; set; }
        public bool AutoNodeHeight { get; set; } = true;
        public bool AutoMoveRowFocus { get; set; }
        public bool AutoFocusNewNode { get; set; }
        public bool KeepSelectedOnClick { get; set; } = true;
    }
    public class TreeListOptionsSelection
    {
        public bool EnableAppearanceFocusedCell { get; set; } = true;
        public bool EnableAppearanceFocusedRow { get; set; } = true;
    }
    public class TreeListOptionsMenu
    {
        public bool EnableFooterMenu { get; set; } = true;
    }
    public class TreeListOptionsLayout
    {
        public bool StoreAppearance { get; set; }
        public string LayoutVersion { get; set; }
    }
    public class TreeListAppearanceCollection : DevExpress.XtraGrid.Views.Grid.GridViewAppearances
    {
        public AppearanceObject TreeLine { get; } = new AppearanceObject();
    }
}

namespace DevExpress.XtraTreeList.Nodes
{
    public class TreeListNodes : IEnumerable
    {
        readonly List<TreeListNode> items = new List<TreeListNode>();
        readonly TreeList tree;
        internal TreeListNodes(TreeList tree, TreeListNode parent) { this.tree = tree; ParentNode = parent; }
        public TreeListNode ParentNode { get; private set; }
        TreeNodeCollection Target { get { return ParentNode?.TreeNode.Nodes ?? tree.View.Nodes; } }
        public int Count { get { return items.Count; } }
        public TreeListNode this[int index] { get { return items[index]; } }
        public TreeListNode FirstNode { get { return items.FirstOrDefault(); } }
        public IEnumerator GetEnumerator() { return items.ToList().GetEnumerator(); }

        internal void Add(TreeListNode node)
        {
            node.Owner = this;
            items.Add(node);
            Target.Add(node.TreeNode);
            node.UpdateText();
        }
        // A node of a child collection is removed from there.
        public void Remove(TreeListNode node)
        {
            if (items.Remove(node)) node.TreeNode.Remove();
            else if (node?.Owner != null && node.Owner != this) node.Owner.Remove(node);
        }
        public void Clear() { items.Clear(); Target.Clear(); }
    }

    public class TreeListNode
    {
        internal readonly TreeNode TreeNode = new TreeNode();
        internal object[] Values = new object[0];
        internal object Record;
        internal TreeListNodes Owner;

        internal TreeListNode(int id, TreeList tree)
        {
            Id = id;
            TreeList = tree;
            TreeNode.Tag = this;
            Nodes = new TreeListNodes(tree, this);
        }

        public int Id { get; private set; }
        public TreeList TreeList { get; private set; }
        public TreeListNodes Nodes { get; private set; }
        public object Tag { get; set; }
        public TreeListNode ParentNode { get { return Owner?.ParentNode; } }
        public bool HasChildren { get { return Nodes.Count > 0; } }
        public int Level { get { return ParentNode == null ? 0 : ParentNode.Level + 1; } }
        public bool Expanded { get { return TreeNode.IsExpanded; } set { if (value) TreeNode.Expand(); else TreeNode.Collapse(); } }
        public bool Checked { get { return TreeNode.Checked; } set { TreeNode.Checked = value; } }
        public CheckState CheckState { get { return Checked ? CheckState.Checked : CheckState.Unchecked; } set { Checked = value != CheckState.Unchecked; } }
        public TreeListNode FirstNode { get { return Nodes.FirstNode; } }

        TreeListColumn Column(object columnId)
        {
            if (columnId is TreeListColumn c) return c;
            if (columnId is int i) return i >= 0 && i < TreeList.Columns.Count ? TreeList.Columns[i] : null;
            return TreeList.Columns[Convert.ToString(columnId)];
        }

        public object GetValue(object columnId)
        {
            var c = Column(columnId);
            if (Record != null) return TreeList.Field(Record, c?.FieldName ?? Convert.ToString(columnId));
            int i = c?.AbsoluteIndex ?? (columnId is int k ? k : -1);
            return i >= 0 && i < Values.Length ? Values[i] : null;
        }

        public void SetValue(object columnId, object value)
        {
            var c = Column(columnId);
            if (Record != null)
            {
                var p = TypeDescriptor.GetProperties(Record).Find(c?.FieldName ?? Convert.ToString(columnId), true);
                if (p != null && !p.IsReadOnly) p.SetValue(Record, value);
            }
            else
            {
                int i = c?.AbsoluteIndex ?? (columnId is int k ? k : -1);
                if (i < 0) return;
                if (i >= Values.Length) Array.Resize(ref Values, i + 1);
                Values[i] = value;
            }
            UpdateText();
        }

        public string GetDisplayText(object columnId)
        {
            var c = Column(columnId);
            var v = GetValue(columnId);
            if (c?.ColumnEdit != null) return c.ColumnEdit.GetDisplayText(v);
            return c != null ? c.Format.GetDisplayText(v) : Convert.ToString(v);
        }

        public void ExpandAll() { TreeNode.ExpandAll(); }

        internal void UpdateText()
        {
            var check = TreeList.CheckColumn;
            var c = TreeList.VisibleColumns.FirstOrDefault(x => x != check) ?? (TreeList.Columns.Count > 0 ? TreeList.Columns[0] : null);
            TreeNode.Text = c != null ? GetDisplayText(c) : Record != null ? Record.ToString() : Convert.ToString(Values.FirstOrDefault());
            if (check != null)
            {
                TreeList.View.CheckBoxes = TreeList.loading = true;
                TreeNode.Checked = GetValue(check) is bool b && b;
                TreeList.loading = false;
            }
            foreach (TreeListNode n in Nodes) n.UpdateText();
        }
    }
}

namespace DevExpress.XtraTreeList.Columns
{
    public class TreeListColumn : Component
    {
        string caption, fieldName = "";
        int visibleIndex = -1;
        internal TreeList Tree;

        public string Name { get; set; }
        public string FieldName { get { return fieldName; } set { fieldName = value ?? ""; Tree?.ColumnsChanged(); } }
        public string Caption { get { return caption; } set { caption = value; } }
        public bool Visible { get { return visibleIndex >= 0; } set { if (value != Visible) VisibleIndex = value ? (Tree?.VisibleColumns.Count() ?? 0) : -1; } }
        public int VisibleIndex { get { return visibleIndex; } set { visibleIndex = value; Tree?.ColumnsChanged(); } }
        public int AbsoluteIndex { get { return Tree?.Columns.IndexOf(this) ?? -1; } }
        public int Width { get; set; } = 75;
        public int MinWidth { get; set; } = 20;
        public RepositoryItem ColumnEdit { get; set; }
        public FormatInfo Format { get; } = new FormatInfo();
        public SortOrder SortOrder { get; set; }
        public TreeListOptionsColumn OptionsColumn { get; } = new TreeListOptionsColumn();
        public AppearanceObject AppearanceCell { get; } = new AppearanceObject();
        public string GetCaption() { return string.IsNullOrEmpty(caption) ? fieldName : caption; }
    }

    public class TreeListOptionsColumn
    {
        public bool AllowEdit { get; set; } = true;
        public bool AllowFocus { get; set; } = true;
        public bool AllowSort { get; set; } = true;
        public bool AllowSize { get; set; } = true;
        public bool ReadOnly { get; set; }
    }

    public class TreeListColumnCollection : CollectionBase
    {
        readonly TreeList tree;
        internal TreeListColumnCollection(TreeList tree) { this.tree = tree; }
        public TreeListColumn this[int index] { get { return (TreeListColumn)List[index]; } }
        public TreeListColumn this[string fieldName]
        {
            get
            {
                foreach (TreeListColumn c in List) if (string.Equals(c.FieldName, fieldName, StringComparison.OrdinalIgnoreCase)) return c;
                foreach (TreeListColumn c in List) if (c.Name == fieldName) return c;
                return null;
            }
        }
        public int Add(TreeListColumn column) { column.Tree = tree; int i = List.Add(column); tree.ColumnsChanged(); return i; }
        public TreeListColumn Add() { var c = new TreeListColumn(); Add(c); return c; }
        public void AddRange(TreeListColumn[] columns) { foreach (var c in columns) { c.Tree = tree; List.Add(c); } tree.ColumnsChanged(); }
        public TreeListColumn AddField(string fieldName) { var c = new TreeListColumn { FieldName = fieldName, Name = "col" + fieldName }; Add(c); return c; }
        public int IndexOf(TreeListColumn column) { return List.IndexOf(column); }
        protected override void OnClearComplete() { tree.ColumnsChanged(); }
    }
}
