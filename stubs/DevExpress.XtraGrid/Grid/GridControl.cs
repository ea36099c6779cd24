// Stands in for DevExpress.XtraGrid.GridControl: a DataGridView bound to the DataSource given (a list, a DataTable or
// a BindingSource), laid out and driven by the main view (Views.cs); prints and exports what the view shows.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.XtraEditors.Repository;
using DevExpress.XtraGrid.Views.Base;
using DevExpress.XtraPrinting;

namespace DevExpress.XtraGrid
{
    public enum ColumnSortMode { Default, Value, DisplayText, Custom }
    public enum FormatConditionEnum { None, Equal, NotEqual, Between, NotBetween, Less, Greater, GreaterOrEqual, LessOrEqual, Expression }

    public class GridControl : PrintableControl, ISupportInitialize
    {
        public const int InvalidRowHandle = -2147483648;

        internal readonly DataGridView Grid = new DataGridView
        {
            Dock = DockStyle.Fill, AutoGenerateColumns = false, AllowUserToAddRows = false, AllowUserToDeleteRows = false,
            SelectionMode = DataGridViewSelectionMode.FullRowSelect, RowHeadersVisible = false, BackgroundColor = SystemColors.Window,
        };
        object dataSource;
        string dataMember = "";
        BaseView mainView;

        public GridControl()
        {
            Controls.Add(Grid);
            ViewCollection = new ViewRepositoryCollection(this);
            Grid.DataError += (s, e) => e.ThrowException = false;
        }

        public object DataSource { get { return dataSource; } set { dataSource = value; Bind(); } }
        public BaseView MainView
        {
            get { return mainView; }
            set { mainView = value; if (value != null) { value.GridControl = this; if (!ViewCollection.Contains(value)) ViewCollection.Add(value); } Bind(); }
        }
        public ViewRepositoryCollection ViewCollection { get; private set; }
        public RepositoryItemCollection RepositoryItems { get; } = new RepositoryItemCollection();
        public GridLevelNode LevelTree { get; } = new GridLevelNode();
        public bool ShowOnlyPredefinedDetails { get; set; }
        public DevExpress.Utils.ToolTipController ToolTipController { get; set; }

        bool initializing;
        public void BeginInit() { initializing = true; }
        public void EndInit() { initializing = false; Bind(); }

        internal IList List
        {
            get { return dataSource == null ? null : ListBindingHelper.GetList(dataSource, dataMember) as IList; }
        }

        // The properties of the rows (Mono lacks ListBindingHelper.GetListItemProperties with a data member).
        internal PropertyDescriptorCollection ItemProperties()
        {
            var list = ListBindingHelper.GetList(dataSource, dataMember);
            if (list is ITypedList typed) return typed.GetItemProperties(null);
            if (list is IList l && l.Count > 0 && l[0] != null) return TypeDescriptor.GetProperties(l[0]);
            return TypeDescriptor.GetProperties(ListBindingHelper.GetListItemType(list));
        }

        internal void Bind()
        {
            if (initializing) return;
            var view = mainView as ColumnView;
            view?.Populate();
            try
            {
                if (!ReferenceEquals(Grid.DataSource, dataSource) || Grid.DataMember != dataMember)
                {
                    Grid.DataSource = null;
                    Grid.DataMember = dataMember;
                    Grid.DataSource = dataSource;
                }
            }
            catch (ArgumentException) { Grid.DataSource = null; }
        }

        bool refreshing;
        public void RefreshDataSource()
        {
            // The open cell edit is ended first, once the commit under way is done if the grid is committing it; a
            // refresh that the committed value asks for is this one.
            if (refreshing) return;
            refreshing = true;
            if (Grid.IsCurrentCellInEditMode && Grid.IsHandleCreated) Grid.BeginInvoke(new Action(Rebind));
            else Rebind();
        }

        void Rebind()
        {
            try
            {
                Grid.EndEdit();
                var ds = dataSource;
                Grid.DataSource = null;
                // Under Mono a list that lost rows leaves its binding's position past its end, and moving it from
                // there fails: the position is set back to the last row.
                var position = ds == null ? null : Grid.BindingContext?[ds, dataMember] as CurrencyManager;
                if (position != null && position.Position >= position.Count)
                    typeof(CurrencyManager).GetField("listposition", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance)?.SetValue(position, position.Count - 1);
                Grid.DataSource = ds;
                Grid.Refresh();
            }
            finally { refreshing = false; }
        }

        public BaseView GetViewAt(Point pt) { return mainView; }

        internal override void AddTo(PrintDoc doc) { (mainView as ColumnView)?.AddTo(doc); }
    }

    public class ViewRepositoryCollection : CollectionBase
    {
        readonly GridControl owner;
        internal ViewRepositoryCollection(GridControl owner) { this.owner = owner; }
        public int Add(BaseView view) { view.GridControl = owner; return List.Add(view); }
        public void AddRange(BaseView[] views) { foreach (var v in views) Add(v); }
        public bool Contains(BaseView view) { return List.Contains(view); }
    }

    public class GridLevelNode
    {
        public string RelationName { get; set; }
        public List<GridLevelNode> Nodes { get; } = new List<GridLevelNode>();
    }
}
