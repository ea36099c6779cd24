/*
 * Shows a pivot-grid report over the profile's transactions, with a chart bound to the grid, and
 * lets the user pick a predefined or saved layout and a date range. The views sit in a tree inside
 * a popup: each leaf carries an index, the focused leaf writes that index into cboViews.Tag and
 * its caption into cboViews.EditValue, and the edit-value handler maps the index to an embedded
 * XML layout (0-22) or a saved layout file (28 and up) before setting transaction-type filters.
 * RefreshData loads all summary transactions into the transactions field, and the range combo then
 * filters that cached list without going back to the data layer. Year, quarter, month, week and
 * day are unbound pivot fields computed for each row from the transaction's date. Saved views are
 * XML layouts kept per profile and listed under a fourth root node that is created when first
 * needed.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Reflection;
using System.Windows.Forms;
using Obrotia.Configuration;
using Obrotia.MoneyManager.BO;
using Obrotia.MoneyManager.DAL;
using Obrotia.MoneyManager.Summary;
using DevExpress.Utils;
using DevExpress.XtraEditors;
using DevExpress.XtraPivotGrid;
using DevExpress.XtraPrinting;
using DevExpress.XtraPrintingLinks;
using DevExpress.XtraTreeList.Nodes;
using MyLog;

namespace Obrotia.MoneyManager {

    /// <summary>
    /// Summary view control
    /// </summary>
    public class SummaryView : XtraUserControl {

        /// <summary>
        /// Tree node for own views
        /// </summary>
        TreeListNode ownViewsNode = null;

        /// <summary>
        /// Helper value for show/hide customization
        /// </summary>
        bool showCustomization = false;

        ////////////////////////////////////////////////////////////////////////////////////////////////////

        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components;
        /// <summary>
        /// The grid's DataSource is only ever set to a List&lt;Transaction&gt; produced by FindAll,
        /// and the unbound-field handler casts it back to that type and indexes it by source row.
        /// </summary>
        private DevExpress.XtraPivotGrid.PivotGridControl grdTransactions;
        private DevExpress.XtraEditors.PanelControl pnlTop;
        private DevExpress.XtraPivotGrid.PivotGridField fieldAmount;
        private DevExpress.XtraPivotGrid.PivotGridField fieldTransactionType;
        private DevExpress.XtraPivotGrid.PivotGridField fieldCategoryName;
        private DevExpress.XtraPivotGrid.PivotGridField fieldSubCategoryName;
        /// <summary>
        /// This field and the month, day, quarter and week fields below are unbound integer fields
        /// with no source column; their values come from grdTransactions_CustomUnboundFieldData.
        /// </summary>
        private DevExpress.XtraPivotGrid.PivotGridField fieldYear;
        private DevExpress.XtraPivotGrid.PivotGridField fieldMonth;
        private DevExpress.XtraPivotGrid.PivotGridField fieldDay;
        private DevExpress.XtraPivotGrid.PivotGridField fieldQuarter;
        private DevExpress.XtraPivotGrid.PivotGridField fieldWeek;
        private DevExpress.XtraEditors.LabelControl lblTitle;
        /// <summary>
        /// Its item order has to match the DateRange enum, because SelectedIndex is cast straight
        /// to DateRange when the range is applied.
        /// </summary>
        private DevExpress.XtraEditors.ComboBoxEdit cboRange;
        private DevExpress.XtraEditors.LabelControl lblRange;
        private DevExpress.XtraPivotGrid.PivotGridField fieldAccount;
        private DevExpress.XtraEditors.LabelControl lblViews;
        private SplitContainer splitContainer;
        /// <summary>
        /// Tag holds the selected view's index, as an int at construction and later as the index
        /// column's text, and the edit text is the view caption; user views are looked up by that
        /// text.
        /// </summary>
        private DevExpress.XtraEditors.PopupContainerEdit cboViews;
        private DevExpress.XtraEditors.PopupContainerControl popupViews;
        /// <summary>
        /// Each node holds two values, the caption in column 0 and the view index in column 1;
        /// group nodes use -1 as their index.
        /// </summary>
        private DevExpress.XtraTreeList.TreeList trvViews;
        private DevExpress.XtraTreeList.Columns.TreeListColumn treeListColumn1;
        /// <summary>
        /// This column holds the view index and is not visible; the code reads it with
        /// GetDisplayText(1).
        /// </summary>
        private DevExpress.XtraTreeList.Columns.TreeListColumn treeListColumn2;
        /// <summary>
        /// Its DataSource is the pivot grid itself, so it plots whatever the grid currently shows,
        /// using the series settings from the designer.
        /// </summary>
        private DevExpress.XtraCharts.ChartControl chartReport;
        private DevExpress.XtraEditors.SimpleButton btnShowColumns;
        private DevExpress.XtraEditors.SimpleButton simpleButtonSaveView;
        private DevExpress.XtraEditors.SimpleButton simpleButtonDeleteView;
        private DevExpress.XtraPivotGrid.PivotGridField fieldPayeeName;
        private Panel panel1;
        private SimpleButton simpleButtonFilter;

        /// <summary>
        /// All loaded transactions
        /// </summary>
        private List<Transaction> transactions = new List<Transaction>();

        #region construction

        /// <summary>
        /// Constructor
        /// </summary>
        public SummaryView() {
            // InitializeComponent wires the event handlers, so the property assignments below
            // already raise them.
            InitializeComponent();

            // set formatter on month and quarter fields
            fieldMonth.ValueFormat.Format = MonthFormatter.Default;
            // A Custom format type makes the grid display these fields through the formatter
            // objects assigned above instead of a standard format string.
            fieldMonth.ValueFormat.FormatType = DevExpress.Utils.FormatType.Custom;
            fieldQuarter.ValueFormat.Format = QuarterFormatter.Default;
            fieldQuarter.ValueFormat.FormatType = DevExpress.Utils.FormatType.Custom;
            fieldWeek.ValueFormat.Format = WeekFormatter.Default;
            fieldWeek.ValueFormat.FormatType = DevExpress.Utils.FormatType.Custom;

            // init date range
            cboRange.Properties.Items.AddRange(DateHelper.GetDateRangeNames());

            // pivot (crosstable) grid is dockable
            grdTransactions.Dock = DockStyle.Fill;

            // treelist
            trvViews.Nodes.Clear();
            // The counter numbers the leaves in insertion order across all groups: expenses get
            // 0-7, income 8-15 and balance 16-22. cboViews_EditValueChanged and the translations
            // in RefreshData both depend on this order.
            int i = 0;
            // Group nodes carry index -1 and are ignored by the focus handler because they have
            // children.
            TreeListNode nodeExpenses = trvViews.AppendNode(new object[] { "Expenses", -1 }, null);
            trvViews.AppendNode(new object[] { "Monthly Expenses by category", i++ }, nodeExpenses);
            trvViews.AppendNode(new object[] { "Monthly Expenses by sub-category", i++ }, nodeExpenses);
            trvViews.AppendNode(new object[] { "Monthly Expenses by account", i++ }, nodeExpenses);
            trvViews.AppendNode(new object[] { "Monthly Expenses by Payee", i++ }, nodeExpenses);
            trvViews.AppendNode(new object[] { "Total Expenses by week", i++ }, nodeExpenses);
            trvViews.AppendNode(new object[] { "Total Expenses by month", i++ }, nodeExpenses);
            trvViews.AppendNode(new object[] { "Total Expenses by year", i++ }, nodeExpenses);
            trvViews.AppendNode(new object[] { "Yearly Top 5 Expenses Categories", i++ }, nodeExpenses);

            // Income leaves continue the count at 8, so each income view sits exactly 8 above the
            // expense view with the same layout, e.g. 8 and 0 both load the category layout.
            TreeListNode nodeIncome = trvViews.AppendNode(new object[] { "Income", -1 }, null);
            trvViews.AppendNode(new object[] { "Monthly Income by category", i++ }, nodeIncome);
            trvViews.AppendNode(new object[] { "Monthly Income by sub-category", i++ }, nodeIncome);
            trvViews.AppendNode(new object[] { "Monthly Income by account", i++ }, nodeIncome);
            trvViews.AppendNode(new object[] { "Monthly Income by Payee", i++ }, nodeIncome);
            trvViews.AppendNode(new object[] { "Total Income by week", i++ }, nodeIncome);
            trvViews.AppendNode(new object[] { "Total Income by month", i++ }, nodeIncome);
            trvViews.AppendNode(new object[] { "Total Income by year", i++ }, nodeIncome);
            trvViews.AppendNode(new object[] { "Yearly Top 5 Income Categories", i++ }, nodeIncome);

            // Balance leaves take 16-22; 16-19 reuse the expense layouts, and 20-22 have their own
            // layout files.
            TreeListNode nodeBalance = trvViews.AppendNode(new object[] { "Balance", -1 }, null);
            trvViews.AppendNode(new object[] { "Monthly Balance by category", i++ }, nodeBalance);
            trvViews.AppendNode(new object[] { "Monthly Balance by sub-category", i++ }, nodeBalance);
            trvViews.AppendNode(new object[] { "Monthly Balance by account", i++ }, nodeBalance);
            trvViews.AppendNode(new object[] { "Monthly Balance by Payee", i++ }, nodeBalance);
            trvViews.AppendNode(new object[] { "Account Balance by week", i++ }, nodeBalance);
            trvViews.AppendNode(new object[] { "Account Balance by month", i++ }, nodeBalance);
            trvViews.AppendNode(new object[] { "Account Balance by year", i++ }, nodeBalance);

            trvViews.ExpandAll();

            // combo
            cboViews.Tag = 0;
            // Tag is set before EditValue because setting EditValue raises
            // cboViews_EditValueChanged, which reads Tag; here it loads the layout for index 0
            // before any data source exists.
            cboViews.EditValue = trvViews.Nodes[0].FirstNode.GetDisplayText(0);

            // default range
            cboRange.SelectedIndex = 4;
        }

        #endregion construction

        #region public methods

        /// <summary>
        /// Refreshes the data in the view/grid.
        /// </summary>
        public void RefreshData() {
            // set formatter on month and quarter fields
            fieldMonth.ValueFormat.Format = MonthFormatter.Default;
            fieldMonth.ValueFormat.FormatType = DevExpress.Utils.FormatType.Custom;
            fieldQuarter.ValueFormat.Format = QuarterFormatter.Default;
            fieldQuarter.ValueFormat.FormatType = DevExpress.Utils.FormatType.Custom;
            fieldWeek.ValueFormat.Format = WeekFormatter.Default;
            fieldWeek.ValueFormat.FormatType = DevExpress.Utils.FormatType.Custom;

            // translations
            lblTitle.Text = Config.Language.GetTranslation("SummaryView.lblTitle", "Reports");
            lblViews.Text = Config.Language.GetTranslation("SummaryView.lblViews", "Views");
            lblRange.Text = Config.Language.GetTranslation("SummaryView.lblRange", "Range");

            // translation of pivot grid fields
            fieldCategoryName.Caption = Config.Language.GetTranslation("AddEditTransaction.lblCategory", "Category");
            // Captions are set again on every refresh so they follow the language currently
            // configured.
            fieldAmount.Caption = Config.Language.GetTranslation("AddEditTransaction.lblAmount1", "Amount");
            fieldPayeeName.Caption = Config.Language.GetTranslation("AddEditTransaction.lblPayee", "Payee");
            fieldAccount.Caption = Config.Language.GetTranslation("AddEditTransaction.lblAccount1", "Account");
            fieldDay.Caption = Config.Language.GetTranslation("SummaryView.fieldDay", "Day");
            fieldMonth.Caption = Config.Language.GetTranslation("SummaryView.fieldMonth", "Month");
            fieldQuarter.Caption = Config.Language.GetTranslation("SummaryView.fieldQuarter", "Quarter");
            fieldSubCategoryName.Caption = Config.Language.GetTranslation("SummaryView.fieldSubCategoryName", "SubCategory");
            fieldTransactionType.Caption = Config.Language.GetTranslation("SummaryView.fieldTransactionType", "Transaction Type");
            fieldWeek.Caption = Config.Language.GetTranslation("SummaryView.fieldWeek", "Week");
            fieldYear.Caption = Config.Language.GetTranslation("SummaryView.fieldYear", "Year");

            // translation of controls
            simpleButtonSaveView.Text = Config.Language.GetTranslation("SummaryView.saveView", "Save View");
            simpleButtonDeleteView.Text = Config.Language.GetTranslation("SummaryView.deleteView", "Delete View");
            simpleButtonFilter.Text = Config.Language.GetTranslation("TransactionsViewer.btnFilter", "Filter");

            // translation of combo
            int range = Math.Max(cboRange.SelectedIndex, 0);
            // Clearing the items can leave the selection at -1, which
            // cboRange_SelectedIndexChanged ignores; restoring the saved index (a prior -1 becomes
            // 0 through Math.Max) then refilters the grid.
            cboRange.Properties.Items.Clear();
            cboRange.Properties.Items.AddRange(DateHelper.GetDateRangeNames());
            cboRange.SelectedIndex = range;

            // translation of treelist
            trvViews.Nodes[0].SetValue(0, Config.Language.GetTranslation("Common.Expense", "Expenses"));
            // Leaves are addressed by position, so these lines must follow the order in which the
            // constructor appends them; inserting a view there shifts every position here.
            trvViews.Nodes[0].Nodes[0].SetValue(0, Config.Language.GetTranslation("SummaryView.Monthly Expenses by category", "Monthly Expenses by category"));
            trvViews.Nodes[0].Nodes[1].SetValue(0, Config.Language.GetTranslation("SummaryView.Monthly Expenses by sub-category", "Monthly Expenses by sub-category"));
            trvViews.Nodes[0].Nodes[2].SetValue(0, Config.Language.GetTranslation("SummaryView.Monthly Expenses by account", "Monthly Expenses by account"));
            trvViews.Nodes[0].Nodes[3].SetValue(0, Config.Language.GetTranslation("SummaryView.Monthly Expenses by Payee", "Monthly Expenses by Payee"));
            trvViews.Nodes[0].Nodes[4].SetValue(0, Config.Language.GetTranslation("SummaryView.Total Expenses by week", "Total Expenses by week"));
            trvViews.Nodes[0].Nodes[5].SetValue(0, Config.Language.GetTranslation("SummaryView.Total Expenses by month", "Total Expenses by month"));
            trvViews.Nodes[0].Nodes[6].SetValue(0, Config.Language.GetTranslation("SummaryView.Total Expenses by year", "Total Expenses by year"));
            trvViews.Nodes[0].Nodes[7].SetValue(0, Config.Language.GetTranslation("SummaryView.Yearly Top 5 Expenses Categories", "Yearly Top 5 Expenses Categories"));
            trvViews.Nodes[1].SetValue(0, Config.Language.GetTranslation("Common.Income", "Income"));
            trvViews.Nodes[1].Nodes[0].SetValue(0, Config.Language.GetTranslation("SummaryView.Monthly Income by category", "Monthly Income by category"));
            trvViews.Nodes[1].Nodes[1].SetValue(0, Config.Language.GetTranslation("SummaryView.Monthly Income by sub-category", "Monthly Income by sub-category"));
            trvViews.Nodes[1].Nodes[2].SetValue(0, Config.Language.GetTranslation("SummaryView.Monthly Income by account", "Monthly Income by account"));
            trvViews.Nodes[1].Nodes[3].SetValue(0, Config.Language.GetTranslation("SummaryView.Monthly Income by Payee", "Monthly Income by Payee"));
            trvViews.Nodes[1].Nodes[4].SetValue(0, Config.Language.GetTranslation("SummaryView.Total Income by week", "Total Income by week"));
            trvViews.Nodes[1].Nodes[5].SetValue(0, Config.Language.GetTranslation("SummaryView.Total Income by month", "Total Income by month"));
            trvViews.Nodes[1].Nodes[6].SetValue(0, Config.Language.GetTranslation("SummaryView.Total Income by year", "Total Income by year"));
            trvViews.Nodes[1].Nodes[7].SetValue(0, Config.Language.GetTranslation("SummaryView.Yearly Top 5 Income Categories", "Yearly Top 5 Income Categories"));
            trvViews.Nodes[2].SetValue(0, Config.Language.GetTranslation("Common.Balance", "Balance"));
            trvViews.Nodes[2].Nodes[0].SetValue(0, Config.Language.GetTranslation("SummaryView.Monthly Balance by category", "Monthly Balance by category"));
            trvViews.Nodes[2].Nodes[1].SetValue(0, Config.Language.GetTranslation("SummaryView.Monthly Balance by sub-category", "Monthly Balance by sub-category"));
            trvViews.Nodes[2].Nodes[2].SetValue(0, Config.Language.GetTranslation("SummaryView.Monthly Balance by account", "Monthly Balance by account"));
            trvViews.Nodes[2].Nodes[3].SetValue(0, Config.Language.GetTranslation("SummaryView.Monthly Balance by Payee", "Monthly Balance by Payee"));
            trvViews.Nodes[2].Nodes[4].SetValue(0, Config.Language.GetTranslation("SummaryView.Account Balance by week", "Account Balance by week"));
            trvViews.Nodes[2].Nodes[5].SetValue(0, Config.Language.GetTranslation("SummaryView.Account Balance by month", "Account Balance by month"));
            trvViews.Nodes[2].Nodes[6].SetValue(0, Config.Language.GetTranslation("SummaryView.Account Balance by year", "Account Balance by year"));

            // select the node
            trvViews.FocusedNode = trvViews.Nodes[2].Nodes[0];

            // load own views
            if (ownViewsNode != null) {
                // The children are cleared and re-added from the stored list so the tree matches
                // the saved files without a second own-views root being created.
                ownViewsNode.Nodes.Clear();
            }
            List<string> userViews = SummaryViews.GetSummaryViews();
            if (userViews != null && userViews.Count > 0) {
                if (ownViewsNode == null) {
                    // The own-views root is created once and then reused; the line below renames
                    // it through Nodes[3], which relies on it being the fourth root.
                    ownViewsNode = trvViews.AppendNode(new object[] { "Own views", -1 }, null);
                }
                trvViews.Nodes[3].SetValue(0, Config.Language.GetTranslation("Common.Own", "Own views"));
                // With 3 group nodes, 23 leaves and the own-views root, the count is 27, so the
                // first user view gets index 28; this is why 28 is the user-view threshold in the
                // other handlers.
                int i = trvViews.AllNodesCount + 1;
                foreach (string view in userViews) {
                    trvViews.AppendNode(new object[] { view, i++ }, ownViewsNode);
                }
            }

            // expand the tree
            trvViews.ExpandAll();

            // update views name
            cboViews.EditValue = trvViews.FocusedNode.HasChildren ? trvViews.Nodes[0].FirstNode.GetDisplayText(0) : trvViews.FocusedNode.GetDisplayText(0);

            // Without a loaded profile the tree and captions are still refreshed, but the grid
            // keeps its previous data and layout.
            if (!DBManager.Instance.IsProfileLoaded) {
                return;
            }
            // dates[0] and dates[1] bound the chosen range; the filter below excludes the start
            // and includes the end, so a transaction dated exactly dates[0] is left out.
            DateTime[] dates = DateHelper.GetDateRange((DateRange)cboRange.SelectedIndex);
            try {
                // get all transactions (sorting ascending)
                transactions = DALManager.GetAllSummaryTransactions();
                // The full list stays in transactions so that a later range change can refilter it
                // without another database read.
                grdTransactions.DataSource = transactions.FindAll(t => t.Date > dates[0] && t.Date <= dates[1]);
            }
            catch (Exception ex) {
                // The error is logged and rethrown, so a failed load reaches the caller and the
                // layout and selection steps below are skipped.
                MyLog.Logging.Log("SummaryViewer.RefreshData", ex.Message, ex.StackTrace);
                throw;
            }

            // update view
            cboViews_EditValueChanged(this, null);

            // update customization view
            InitCustomization(false);

            // change cell selection to the last row, in order to see totals at bottom
            int columnsCount = grdTransactions.Cells.ColumnCount;
            int rowsCount = grdTransactions.Cells.RowCount;
            // Selects one full-width row at the bottom: with 10 rows and 4 columns this is
            // Rectangle(0, 9, 4, 1).
            grdTransactions.Cells.Selection = new Rectangle(0, rowsCount - 1, columnsCount, 1);
        }

        /// <summary>
        /// Adds custom columns into PivotGrid, if needed
        /// </summary>
        void grdTransactions_CustomUnboundFieldData(object sender, CustomFieldDataEventArgs e) {
            // The cast matches how DataSource is assigned; e.ListSourceRowIndex is the position in
            // that filtered list, not in the transactions field.
            List<Transaction> list = grdTransactions.DataSource as List<Transaction>;
            Transaction transaction = list[e.ListSourceRowIndex];
            if (Equals(e.Field, fieldYear)) {
                e.Value = transaction.Date.Year;
            } else if (Equals(e.Field, fieldQuarter)) {
                // Integer division maps months to quarters: August gives 1 + (8 - 1) / 3 = 1 + 2 =
                // 3, and December gives 1 + 11 / 3 = 4.
                e.Value = 1 + (transaction.Date.Month - 1) / 3;
            } else if (Equals(e.Field, fieldMonth)) {
                e.Value = transaction.Date.Month;
            } else if (Equals(e.Field, fieldWeek)) {
                // Week numbering is left to DateHelper.GetWeekOfYear.
                e.Value = DateHelper.GetWeekOfYear(transaction.Date);
            } else if (Equals(e.Field, fieldDay)) {
                e.Value = transaction.Date.Day;
            }
        }

        /// <summary>
        /// Event handler for selected index changed
        /// </summary>
        void cboRange_SelectedIndexChanged(object sender, EventArgs e) {
            // -1 means nothing is selected, which can happen while RefreshData rebuilds the item
            // list; no filtering is done then.
            if (cboRange.SelectedIndex == -1) { // is not selected
                return;
            }

            DateTime[] dates = DateHelper.GetDateRange((DateRange)cboRange.SelectedIndex);
            // Only the cached transactions are refiltered, with the same start-exclusive,
            // end-inclusive bounds as RefreshData; new data needs RefreshData.
            grdTransactions.DataSource = transactions.FindAll(t => t.Date > dates[0] && t.Date <= dates[1]);

            // change cell selection to the last row, in order to see totals at bottom
            int columnsCount = grdTransactions.Cells.ColumnCount;
            int rowsCount = grdTransactions.Cells.RowCount;
            grdTransactions.Cells.Selection = new Rectangle(0, rowsCount - 1, columnsCount, 1);
        }

        /// <summary>
        /// Exports the analysis.
        /// </summary>
        public void Export() {
            // Create a Composite link that will unite the both grid controls.
            CompositeLink compositeLink = new CompositeLink(new PrintingSystem());
            // Landscape is set on the composite link before CreateDocument builds the pages.
            compositeLink.Landscape = true;

            // Create the first link and specify the first grid control.
            PrintableComponentLink link = new PrintableComponentLink();
            link.Component = grdTransactions;
            compositeLink.Links.Add(link);

            // The document has to be built before the export calls below can write it out.
            compositeLink.CreateDocument();

            ExportFileDialog saveFileDialog = new ExportFileDialog();

            string save = Config.Language.GetTranslation("Mainform.grpSummary", "Reports");
            // The dialog starts at a desktop path named after the translated reports caption.
            string path = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Desktop), save);
            if (saveFileDialog.ShowFileDialog(path) == DialogResult.OK) {
                // A cancelled dialog writes nothing, and formats other than the four listed here
                // are ignored.
                switch (saveFileDialog.Format) {
                    case ExportFileFormat.Pdf:
                        compositeLink.PrintingSystem.ExportToPdf(saveFileDialog.FileName);
                        break;
                    case ExportFileFormat.Html:
                        compositeLink.PrintingSystem.ExportToHtml(saveFileDialog.FileName);
                        break;
                    case ExportFileFormat.Excel:
                        compositeLink.PrintingSystem.ExportToXls(saveFileDialog.FileName);
                        break;
                    case ExportFileFormat.Rtf:
                        compositeLink.PrintingSystem.ExportToRtf(saveFileDialog.FileName);
                        break;
                }
            }
        }

        /// <summary>
        /// Prints the analysis.
        /// </summary>
        public void Print() {
            // Create a Composite link for the grid control.
            CompositeLink compositeLink = new CompositeLink(new PrintingSystem());
            compositeLink.Landscape = true;

            // Create the first link and specify the first grid control.
            PrintableComponentLink link = new PrintableComponentLink();
            link.Component = grdTransactions;
            compositeLink.Links.Add(link);

            compositeLink.CreateDocument();
            // Shows a preview of the built document, from which the user prints; nothing goes
            // straight to a printer here.
            compositeLink.ShowPreviewDialog();
        }

        /// <summary>
        /// Event handler for node change
        /// </summary>
        void trvViews_FocusedNodeChanged(object sender, DevExpress.XtraTreeList.FocusedNodeChangedEventArgs e) {
            // Group nodes only expand and collapse, so focusing one leaves the current view
            // unchanged.
            if (e.Node.HasChildren) {
                return;
            }

            // The popup is closed through its owning editor so that picking a leaf behaves like
            // picking an item in a combo.
            if (popupViews.OwnerEdit != null) {
                popupViews.OwnerEdit.ClosePopup();
            }

            // Tag must be written before EditValue, because the EditValue change raises
            // cboViews_EditValueChanged, which reads Tag.
            cboViews.Tag = e.Node.GetDisplayText(1);
            cboViews.EditValue = e.Node.GetDisplayText(0);
        }

        /// <summary>
        /// Event handler for edit value changed
        /// </summary>
        void cboViews_EditValueChanged(object sender, EventArgs e) {
            // ToString followed by TryParse accepts both the int set in the constructor and the
            // text taken from the index column.
            if (cboViews.Tag == null) {
                return;
            }
            int index = 0;
            string str = cboViews.Tag.ToString();
            if (!int.TryParse(str, out index)) {
                return;
            }

            // choose file, based on selection
            string file = string.Empty;
            // Expenses 0-7 and income 8-15 share the Expenses layouts, balance 16-19 reuse the
            // category, sub-category, account and payee layouts, and 20-22 use the Balance files;
            // the top-5 views 7 and 15 use the category layout plus a TopValueCount set further
            // down. Indices 23-27 match nothing and stop at the empty-file check.
            switch (index) {
                case 0:
                case 8:
                case 16:
                    file = "ExpensesCategory.xml";
                    break;
                case 1:
                case 9:
                case 17:
                    file = "ExpensesSubCategory.xml";
                    break;
                case 2:
                case 10:
                case 18:
                    file = "ExpensesAccount.xml";
                    break;
                case 3:
                case 11:
                case 19:
                    file = "ExpensesPayee.xml";
                    break;
                case 4:
                case 12:
                    file = "ExpensesWeek.xml";
                    break;
                case 5:
                case 13:
                    file = "ExpensesMonth.xml";
                    break;
                case 6:
                case 14:
                    file = "ExpensesYear.xml";
                    break;
                case 7:
                case 15:
                    file = "ExpensesCategory.xml";
                    break;
                case 20:
                    file = "BalanceWeek.xml";
                    break;
                case 21:
                    file = "BalanceMonth.xml";
                    break;
                case 22:
                    file = "BalanceYear.xml";
                    break;
            }
            // User views are found by caption through cboViews.Text, not by index, so any index of
            // 28 or more works.
            if (index >= 28) {
                // user view
                string name = cboViews.Text;
                if (!string.IsNullOrEmpty(name)) {
                    string path = SummaryViews.GetSummaryViewPath(name);
                    if (!string.IsNullOrEmpty(path)) {
                        file = path;
                    }
                }
            }
            // Also reached when a user view's path cannot be resolved, in which case the current
            // layout stays in place.
            if (string.IsNullOrEmpty(file)) {
                return;
            }

            // restore grid layout
            if (index >= 28) {
                // user view
                grdTransactions.RestoreLayoutFromXml(file);
                // Only user views can be deleted, so the button is enabled here and disabled for
                // the embedded layouts.
                simpleButtonDeleteView.Enabled = true;
            } else {
                // predefined views
                using (Stream stream = Assembly.GetExecutingAssembly().GetManifestResourceStream("Obrotia.MoneyManager.Summary." + file)) {
                    // Embedded layouts are read from the assembly's resources under this prefix
                    // followed by the file name chosen above.
                    grdTransactions.RestoreLayoutFromStream(stream);
                }

                // disable delete button
                simpleButtonDeleteView.Enabled = false;
            }

            // assign aggregated values based on node (menu item)
            if (index < 16) { // view for expenses and income
                // filter on the available transaction types
                object[] types = fieldTransactionType.GetUniqueValues();
                // With no rows, as when the constructor raises this handler before any data source
                // is set, the three known types are used so the filter still has values to remove.
                if (types.Length <= 0) {
                    types = new object[] { TransactionType.Payment, TransactionType.Deposit, TransactionType.Transfer };
                }
                // BeginUpdate and EndUpdate group the format and filter changes into one update,
                // and finally makes sure EndUpdate runs even if a step throws.
                grdTransactions.BeginUpdate();
                try {
                    fieldAmount.CellFormat.FormatType = FormatType.Custom;
                    fieldAmount.CellFormat.Format = MoneyFormatter.Default;
                    foreach (object transactionType in types) {
                        fieldTransactionType.FilterValues.Add(transactionType);
                    }
                    // The filter values are the types left out. Indices 0-7 take Payment off the
                    // list, leaving expenses. Indices 8-15 take Deposit off, leaving income.
                    fieldTransactionType.FilterValues.Remove(index <= 7 ? TransactionType.Payment : TransactionType.Deposit);
                }
                finally {
                    grdTransactions.EndUpdate();
                }

                // top 5 expenses and income categories
                if (index == 7 || index == 15) {
                    // Shows the five largest categories and groups the rest into a single Others
                    // entry.
                    fieldCategoryName.TopValueCount = 5;
                    fieldCategoryName.TopValueShowOthers = true;
                } else {
                    // Zero switches the top-N limit off again, since the field would otherwise
                    // keep the value set by an earlier top-5 view.
                    fieldCategoryName.TopValueCount = 0;
                }
            } else if (index == 19) { // balance by payee
                // filter on the available transaction types
                object[] types = fieldTransactionType.GetUniqueValues();
                if (types.Length <= 0) {
                    types = new object[] { TransactionType.Payment, TransactionType.Deposit, TransactionType.Transfer };
                }
                grdTransactions.BeginUpdate();
                try {
                    fieldAmount.CellFormat.FormatType = FormatType.Custom;
                    fieldAmount.CellFormat.Format = MoneyFormatter.Default;
                    foreach (object transactionType in types) {
                        fieldTransactionType.FilterValues.Add(transactionType);
                    }
                    // Both Deposit and Payment are taken off the excluded list, so balance by
                    // payee shows payments and deposits together and leaves Transfer out when it
                    // is present.
                    fieldTransactionType.FilterValues.Remove(TransactionType.Deposit);
                    fieldTransactionType.FilterValues.Remove(TransactionType.Payment);
                }
                finally {
                    grdTransactions.EndUpdate();
                }
            } else {
                // The remaining balance views, 16-18 and 20-22, show every transaction type.
                fieldTransactionType.FilterValues.Clear();
            }

            // set translations
            // translation of pivot grid fields
            fieldCategoryName.Caption = Config.Language.GetTranslation("AddEditTransaction.lblCategory", "Category");
            // Captions are set after the layout has been restored so they appear in the current
            // language rather than as stored in the layout.
            fieldAmount.Caption = Config.Language.GetTranslation("AddEditTransaction.lblAmount1", "Amount");
            fieldPayeeName.Caption = Config.Language.GetTranslation("AddEditTransaction.lblPayee", "Payee");
            fieldAccount.Caption = Config.Language.GetTranslation("AddEditTransaction.lblAccount1", "Account");
            fieldDay.Caption = Config.Language.GetTranslation("SummaryView.fieldDay", "Day");
            fieldMonth.Caption = Config.Language.GetTranslation("SummaryView.fieldMonth", "Month");
            fieldQuarter.Caption = Config.Language.GetTranslation("SummaryView.fieldQuarter", "Quarter");
            fieldSubCategoryName.Caption = Config.Language.GetTranslation("SummaryView.fieldSubCategoryName", "SubCategory");
            fieldTransactionType.Caption = Config.Language.GetTranslation("SummaryView.fieldTransactionType", "Transaction Type");
            fieldWeek.Caption = Config.Language.GetTranslation("SummaryView.fieldWeek", "Week");
            fieldYear.Caption = Config.Language.GetTranslation("SummaryView.fieldYear", "Year");

            // change cell selection to the last row, in order to see totals at bottom
            int columnsCount = grdTransactions.Cells.ColumnCount;
            int rowsCount = grdTransactions.Cells.RowCount;
            // As in RefreshData, the bottom row is selected once the new layout has rebuilt the
            // cells.
            grdTransactions.Cells.Selection = new Rectangle(0, rowsCount - 1, columnsCount, 1);
        }

        /// <summary>
        /// Event handler for show/hide column
        /// </summary>
        void btnShowColumns_Click(object sender, EventArgs e) {
            // showCustomization is updated through InitCustomization by the grid's show and hide
            // events, not here, so it follows the form however it is opened or closed.
            if (showCustomization) { // is shown
                grdTransactions.DestroyCustomization();
            } else {
                grdTransactions.FieldsCustomization();
            }
        }

        /// <summary>
        /// Event handler for customization shows
        /// </summary>
        void grdTransactions_ShowCustomizationForm(object sender, EventArgs e) {
            InitCustomization(true);
        }

        /// <summary>
        /// Event handler for customization hides
        /// </summary>
        void grdTransactions_HideCustomizationForm(object sender, EventArgs e) {
            InitCustomization(false);
        }

        #region private methods

        /// <summary>
        /// Keeps the flag and the button caption in step; RefreshData calls it with false to reset
        /// the caption in the current language.
        /// </summary>
        void InitCustomization(bool show) {
            showCustomization = show;
            btnShowColumns.Text = showCustomization ? Config.Language.GetTranslation("SummaryView.hideColumnsSelector", "Hide Columns Selector") : Config.Language.GetTranslation("SummaryView.showColumnsSelector", "Show Columns Selector");
        }

        #endregion private methods
        #endregion public methods

        #region helper methods

        /// <summary>
        /// Lets code outside the control close the field list; it does nothing while the list is
        /// not shown.
        /// </summary>
        public void HideCustomization() {
            if (showCustomization) { // is shown
                grdTransactions.DestroyCustomization();
            }
        }

        #endregion helper methods

        /// <summary>
        /// Saves the view
        /// </summary>
        void simpleButtonSaveView_Click(object sender, EventArgs e) {
            try {
                EnterName dlg = new EnterName();
                if (dlg.ShowDialog(this) == DialogResult.OK) {
                    string name = dlg.ViewName;
                    if (!string.IsNullOrEmpty(name)) {
                        // The layout file goes into the current profile's views folder, named
                        // after the entered view name with an .xml extension.
                        string folder = Config.getSummaryViewsFolder(DBManager.Instance.Profile.Name);
                        string path = System.IO.Path.Combine(folder, name + ".xml");
                        grdTransactions.SaveLayoutToXml(path);

                        if (ownViewsNode == null) {
                            // The own-views root is created on the first save when RefreshData
                            // found no saved views.
                            ownViewsNode = trvViews.AppendNode(new object[] { Config.Language.GetTranslation("Common.Own", "Own views"), -1 }, null);
                        }
                        // AllNodesCount + 1 is at least 28 here, because the own-views root exists
                        // and the count is at least 27, so the new node is treated as a user view;
                        // with two saved views already listed it gets 30.
                        trvViews.AppendNode(new object[] { name, trvViews.AllNodesCount + 1 }, ownViewsNode);
                        trvViews.ExpandAll();
                    }
                }
            }
            catch (Exception ex) {
                // Any failure in the dialog or while writing the layout is shown in a message box
                // instead of being thrown.
                MessageBox.Show(ex.ToString());
            }
        }

        /// <summary>
        /// Deletes the view
        /// </summary>
        void simpleButtonDeleteView_Click(object sender, EventArgs e) {
            if (cboViews.Tag == null) {
                return;
            }
            int index = 0;
            string str = cboViews.Tag.ToString();
            if (!int.TryParse(str, out index)) {
                return;
            }
            // user view
            if (index >= 28) {
                // The view is deleted by its caption, the same key used to find its file when it
                // is loaded.
                string name = cboViews.Text;
                SummaryViews.DeleteSummaryView(name);

                // load own views
                trvViews.FocusedNode = trvViews.Nodes[2].Nodes[0];
                // Focus has already moved to a built-in view before the own-views children are
                // cleared, so the focused node is never one being removed; that focus change also
                // loads the built-in layout.
                if (ownViewsNode != null) {
                    ownViewsNode.Nodes.Clear();
                }
                List<string> userViews = SummaryViews.GetSummaryViews();
                if (userViews != null && userViews.Count > 0) {
                    if (ownViewsNode == null) {
                        ownViewsNode = trvViews.AppendNode(new object[] { Config.Language.GetTranslation("Common.Own", "Own views"), -1 }, null);
                    }
                    // Same numbering as in RefreshData, so the remaining views again start at 28.
                    int i = trvViews.AllNodesCount + 1;
                    foreach (string view in userViews) {
                        trvViews.AppendNode(new object[] { view, i++ }, ownViewsNode);
                    }
                } else {
                    // With no saved views left, the root node itself is removed and the field
                    // reset, so a later save or refresh creates it again.
                    trvViews.DeleteNode(ownViewsNode);
                    ownViewsNode = null;
                }

                // expand the tree
                trvViews.ExpandAll();
            }
        }

        /// <summary>
        /// Filter button click event handler
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void simpleButtonFilter_Click(object sender, EventArgs e) {
            // Field header filtering is turned off in the designer settings, so this button is
            // where the user opens or closes the grid's prefilter.
            grdTransactions.Prefilter.ChangePrefilterVisible();
        }

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose(bool disposing) {
            if (disposing && (components != null)) {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Component Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent() {
            DevExpress.XtraCharts.XYDiagram xyDiagram1 = new DevExpress.XtraCharts.XYDiagram();
            DevExpress.XtraCharts.PointSeriesLabel pointSeriesLabel1 = new DevExpress.XtraCharts.PointSeriesLabel();
            DevExpress.XtraCharts.PointOptions pointOptions2 = new DevExpress.XtraCharts.PointOptions();
            DevExpress.XtraCharts.LineSeriesView lineSeriesView1 = new DevExpress.XtraCharts.LineSeriesView();
            this.grdTransactions = new DevExpress.XtraPivotGrid.PivotGridControl();
            this.fieldAmount = new DevExpress.XtraPivotGrid.PivotGridField();
            this.fieldTransactionType = new DevExpress.XtraPivotGrid.PivotGridField();
            this.fieldCategoryName = new DevExpress.XtraPivotGrid.PivotGridField();
            this.fieldSubCategoryName = new DevExpress.XtraPivotGrid.PivotGridField();
            this.fieldYear = new DevExpress.XtraPivotGrid.PivotGridField();
            this.fieldMonth = new DevExpress.XtraPivotGrid.PivotGridField();
            this.fieldDay = new DevExpress.XtraPivotGrid.PivotGridField();
            this.fieldQuarter = new DevExpress.XtraPivotGrid.PivotGridField();
            this.fieldWeek = new DevExpress.XtraPivotGrid.PivotGridField();
            this.fieldAccount = new DevExpress.XtraPivotGrid.PivotGridField();
            this.fieldPayeeName = new DevExpress.XtraPivotGrid.PivotGridField();
            this.pnlTop = new DevExpress.XtraEditors.PanelControl();
            this.panel1 = new System.Windows.Forms.Panel();
            this.lblTitle = new DevExpress.XtraEditors.LabelControl();
            this.simpleButtonSaveView = new DevExpress.XtraEditors.SimpleButton();
            this.simpleButtonDeleteView = new DevExpress.XtraEditors.SimpleButton();
            this.btnShowColumns = new DevExpress.XtraEditors.SimpleButton();
            this.cboViews = new DevExpress.XtraEditors.PopupContainerEdit();
            this.popupViews = new DevExpress.XtraEditors.PopupContainerControl();
            this.trvViews = new DevExpress.XtraTreeList.TreeList();
            this.treeListColumn1 = new DevExpress.XtraTreeList.Columns.TreeListColumn();
            this.treeListColumn2 = new DevExpress.XtraTreeList.Columns.TreeListColumn();
            this.lblViews = new DevExpress.XtraEditors.LabelControl();
            this.cboRange = new DevExpress.XtraEditors.ComboBoxEdit();
            this.lblRange = new DevExpress.XtraEditors.LabelControl();
            this.splitContainer = new System.Windows.Forms.SplitContainer();
            this.chartReport = new DevExpress.XtraCharts.ChartControl();
            this.simpleButtonFilter = new DevExpress.XtraEditors.SimpleButton();
            ((System.ComponentModel.ISupportInitialize)(this.grdTransactions)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pnlTop)).BeginInit();
            this.pnlTop.SuspendLayout();
            this.panel1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.cboViews.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.popupViews)).BeginInit();
            this.popupViews.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.trvViews)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.cboRange.Properties)).BeginInit();
            this.splitContainer.Panel1.SuspendLayout();
            this.splitContainer.Panel2.SuspendLayout();
            this.splitContainer.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.chartReport)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(xyDiagram1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(pointSeriesLabel1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(lineSeriesView1)).BeginInit();
            this.SuspendLayout();
            // 
            // grdTransactions
            // 
            this.grdTransactions.Cursor = System.Windows.Forms.Cursors.Default;
            this.grdTransactions.Fields.AddRange(new DevExpress.XtraPivotGrid.PivotGridField[] {
            this.fieldAmount,
            this.fieldTransactionType,
            this.fieldCategoryName,
            this.fieldSubCategoryName,
            this.fieldYear,
            this.fieldMonth,
            this.fieldDay,
            this.fieldQuarter,
            this.fieldWeek,
            this.fieldAccount,
            this.fieldPayeeName});
            this.grdTransactions.Location = new System.Drawing.Point(5, -2);
            this.grdTransactions.Name = "grdTransactions";
            this.grdTransactions.OptionsChartDataSource.FieldValuesProvideMode = DevExpress.XtraPivotGrid.PivotChartFieldValuesProvideMode.DisplayText;
            this.grdTransactions.OptionsChartDataSource.ProvideColumnGrandTotals = false;
            this.grdTransactions.OptionsChartDataSource.ProvideDataByColumns = false;
            this.grdTransactions.OptionsCustomization.AllowFilter = false;
            this.grdTransactions.Size = new System.Drawing.Size(380, 249);
            this.grdTransactions.TabIndex = 0;
            this.grdTransactions.CustomUnboundFieldData += new DevExpress.XtraPivotGrid.CustomFieldDataEventHandler(this.grdTransactions_CustomUnboundFieldData);
            this.grdTransactions.ShowCustomizationForm += new System.EventHandler(this.grdTransactions_ShowCustomizationForm);
            this.grdTransactions.HideCustomizationForm += new System.EventHandler(this.grdTransactions_HideCustomizationForm);
            // 
            // fieldAmount
            // 
            this.fieldAmount.Area = DevExpress.XtraPivotGrid.PivotArea.DataArea;
            this.fieldAmount.AreaIndex = 0;
            this.fieldAmount.Caption = "Amount";
            this.fieldAmount.FieldName = "AmountInDefaultCurrency";
            this.fieldAmount.Name = "fieldAmount";
            // 
            // fieldTransactionType
            // 
            this.fieldTransactionType.Area = DevExpress.XtraPivotGrid.PivotArea.RowArea;
            this.fieldTransactionType.AreaIndex = 0;
            this.fieldTransactionType.Caption = "Type";
            this.fieldTransactionType.FieldName = "TransactionType";
            this.fieldTransactionType.Name = "fieldTransactionType";
            this.fieldTransactionType.Visible = false;
            // 
            // fieldCategoryName
            // 
            this.fieldCategoryName.Area = DevExpress.XtraPivotGrid.PivotArea.RowArea;
            this.fieldCategoryName.AreaIndex = 1;
            this.fieldCategoryName.Caption = "Category";
            this.fieldCategoryName.FieldName = "CategoryName";
            this.fieldCategoryName.Name = "fieldCategoryName";
            this.fieldCategoryName.Visible = false;
            // 
            // fieldSubCategoryName
            // 
            this.fieldSubCategoryName.Area = DevExpress.XtraPivotGrid.PivotArea.RowArea;
            this.fieldSubCategoryName.AreaIndex = 1;
            this.fieldSubCategoryName.Caption = "SubCategory";
            this.fieldSubCategoryName.FieldName = "SubCategoryName";
            this.fieldSubCategoryName.Name = "fieldSubCategoryName";
            this.fieldSubCategoryName.Visible = false;
            // 
            // fieldYear
            // 
            this.fieldYear.Area = DevExpress.XtraPivotGrid.PivotArea.ColumnArea;
            this.fieldYear.AreaIndex = 0;
            this.fieldYear.Caption = "Year";
            this.fieldYear.Name = "fieldYear";
            this.fieldYear.UnboundFieldName = "fieldYear";
            this.fieldYear.UnboundType = DevExpress.Data.UnboundColumnType.Integer;
            // 
            // fieldMonth
            // 
            this.fieldMonth.Area = DevExpress.XtraPivotGrid.PivotArea.ColumnArea;
            this.fieldMonth.AreaIndex = 1;
            this.fieldMonth.Caption = "Month";
            this.fieldMonth.Name = "fieldMonth";
            this.fieldMonth.UnboundFieldName = "fieldMonth";
            this.fieldMonth.UnboundType = DevExpress.Data.UnboundColumnType.Integer;
            // 
            // fieldDay
            // 
            this.fieldDay.Area = DevExpress.XtraPivotGrid.PivotArea.ColumnArea;
            this.fieldDay.AreaIndex = 1;
            this.fieldDay.Caption = "Day";
            this.fieldDay.Name = "fieldDay";
            this.fieldDay.UnboundFieldName = "fieldDay";
            this.fieldDay.UnboundType = DevExpress.Data.UnboundColumnType.Integer;
            this.fieldDay.Visible = false;
            // 
            // fieldQuarter
            // 
            this.fieldQuarter.Area = DevExpress.XtraPivotGrid.PivotArea.ColumnArea;
            this.fieldQuarter.AreaIndex = 1;
            this.fieldQuarter.Caption = "Quarter";
            this.fieldQuarter.Name = "fieldQuarter";
            this.fieldQuarter.UnboundFieldName = "fieldQuarter";
            this.fieldQuarter.UnboundType = DevExpress.Data.UnboundColumnType.Integer;
            this.fieldQuarter.Visible = false;
            // 
            // fieldWeek
            // 
            this.fieldWeek.Area = DevExpress.XtraPivotGrid.PivotArea.ColumnArea;
            this.fieldWeek.AreaIndex = 1;
            this.fieldWeek.Caption = "Week";
            this.fieldWeek.Name = "fieldWeek";
            this.fieldWeek.UnboundFieldName = "fieldWeek";
            this.fieldWeek.UnboundType = DevExpress.Data.UnboundColumnType.Integer;
            this.fieldWeek.Visible = false;
            // 
            // fieldAccount
            // 
            this.fieldAccount.Area = DevExpress.XtraPivotGrid.PivotArea.RowArea;
            this.fieldAccount.AreaIndex = 0;
            this.fieldAccount.Caption = "Account";
            this.fieldAccount.FieldName = "AccountName";
            this.fieldAccount.Name = "fieldAccount";
            // 
            // fieldPayeeName
            // 
            this.fieldPayeeName.Area = DevExpress.XtraPivotGrid.PivotArea.RowArea;
            this.fieldPayeeName.AreaIndex = 1;
            this.fieldPayeeName.FieldName = "PayeeName";
            this.fieldPayeeName.Name = "fieldPayeeName";
            this.fieldPayeeName.Visible = false;
            // 
            // pnlTop
            // 
            this.pnlTop.Controls.Add(this.simpleButtonFilter);
            this.pnlTop.Controls.Add(this.panel1);
            this.pnlTop.Controls.Add(this.simpleButtonSaveView);
            this.pnlTop.Controls.Add(this.simpleButtonDeleteView);
            this.pnlTop.Controls.Add(this.btnShowColumns);
            this.pnlTop.Controls.Add(this.cboViews);
            this.pnlTop.Controls.Add(this.lblViews);
            this.pnlTop.Controls.Add(this.cboRange);
            this.pnlTop.Controls.Add(this.lblRange);
            this.pnlTop.Dock = System.Windows.Forms.DockStyle.Top;
            this.pnlTop.Location = new System.Drawing.Point(0, 0);
            this.pnlTop.Name = "pnlTop";
            this.pnlTop.Size = new System.Drawing.Size(909, 60);
            this.pnlTop.TabIndex = 2;
            // 
            // panel1
            // 
            this.panel1.BackColor = System.Drawing.Color.Transparent;
            this.panel1.Controls.Add(this.lblTitle);
            this.panel1.Dock = System.Windows.Forms.DockStyle.Left;
            this.panel1.Location = new System.Drawing.Point(2, 2);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(90, 56);
            this.panel1.TabIndex = 5;
            // 
            // lblTitle
            // 
            this.lblTitle.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None;
            this.lblTitle.Location = new System.Drawing.Point(14, 3);
            this.lblTitle.Name = "lblTitle";
            this.lblTitle.Size = new System.Drawing.Size(84, 26);
            this.lblTitle.TabIndex = 1;
            this.lblTitle.Text = "  Reports";
            // 
            // simpleButtonSaveView
            // 
            this.simpleButtonSaveView.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.simpleButtonSaveView.Location = new System.Drawing.Point(461, 31);
            this.simpleButtonSaveView.Name = "simpleButtonSaveView";
            this.simpleButtonSaveView.Size = new System.Drawing.Size(160, 23);
            this.simpleButtonSaveView.TabIndex = 9;
            this.simpleButtonSaveView.Text = "Save view";
            this.simpleButtonSaveView.Click += new System.EventHandler(this.simpleButtonSaveView_Click);
            // 
            // simpleButtonDeleteView
            // 
            this.simpleButtonDeleteView.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.simpleButtonDeleteView.Enabled = false;
            this.simpleButtonDeleteView.Location = new System.Drawing.Point(290, 31);
            this.simpleButtonDeleteView.Name = "simpleButtonDeleteView";
            this.simpleButtonDeleteView.Size = new System.Drawing.Size(160, 23);
            this.simpleButtonDeleteView.TabIndex = 9;
            this.simpleButtonDeleteView.Text = "Delete view";
            this.simpleButtonDeleteView.Click += new System.EventHandler(this.simpleButtonDeleteView_Click);
            // 
            // btnShowColumns
            // 
            this.btnShowColumns.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btnShowColumns.Location = new System.Drawing.Point(461, 5);
            this.btnShowColumns.Name = "btnShowColumns";
            this.btnShowColumns.Size = new System.Drawing.Size(160, 23);
            this.btnShowColumns.TabIndex = 8;
            this.btnShowColumns.Text = "Show Columns";
            this.btnShowColumns.Click += new System.EventHandler(this.btnShowColumns_Click);
            // 
            // cboViews
            // 
            this.cboViews.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.cboViews.Location = new System.Drawing.Point(700, 34);
            this.cboViews.Name = "cboViews";
            this.cboViews.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
            this.cboViews.Properties.PopupControl = this.popupViews;
            this.cboViews.Properties.PopupSizeable = false;
            this.cboViews.Properties.ShowPopupCloseButton = false;
            this.cboViews.Size = new System.Drawing.Size(204, 20);
            this.cboViews.TabIndex = 7;
            this.cboViews.EditValueChanged += new System.EventHandler(this.cboViews_EditValueChanged);
            // 
            // popupViews
            // 
            this.popupViews.Controls.Add(this.trvViews);
            this.popupViews.Location = new System.Drawing.Point(435, 16);
            this.popupViews.Name = "popupViews";
            this.popupViews.Size = new System.Drawing.Size(246, 218);
            this.popupViews.TabIndex = 8;
            // 
            // trvViews
            // 
            this.trvViews.Columns.AddRange(new DevExpress.XtraTreeList.Columns.TreeListColumn[] {
            this.treeListColumn1,
            this.treeListColumn2});
            this.trvViews.Dock = System.Windows.Forms.DockStyle.Fill;
            this.trvViews.Location = new System.Drawing.Point(0, 0);
            this.trvViews.Name = "trvViews";
            this.trvViews.OptionsBehavior.Editable = false;
            this.trvViews.OptionsView.ShowColumns = false;
            this.trvViews.OptionsView.ShowHorzLines = false;
            this.trvViews.OptionsView.ShowIndicator = false;
            this.trvViews.OptionsView.ShowRoot = false;
            this.trvViews.Size = new System.Drawing.Size(246, 218);
            this.trvViews.TabIndex = 1;
            this.trvViews.FocusedNodeChanged += new DevExpress.XtraTreeList.FocusedNodeChangedEventHandler(this.trvViews_FocusedNodeChanged);
            // 
            // treeListColumn1
            // 
            this.treeListColumn1.Caption = "Caption";
            this.treeListColumn1.FieldName = "treeListColumn1";
            this.treeListColumn1.MinWidth = 38;
            this.treeListColumn1.Name = "treeListColumn1";
            this.treeListColumn1.Visible = true;
            this.treeListColumn1.VisibleIndex = 0;
            // 
            // treeListColumn2
            // 
            this.treeListColumn2.Caption = "Index";
            this.treeListColumn2.FieldName = "Index";
            this.treeListColumn2.Name = "treeListColumn2";
            // 
            // lblViews
            // 
            this.lblViews.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.lblViews.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far;
            this.lblViews.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None;
            this.lblViews.Location = new System.Drawing.Point(590, 37);
            this.lblViews.Name = "lblViews";
            this.lblViews.Size = new System.Drawing.Size(91, 13);
            this.lblViews.TabIndex = 6;
            this.lblViews.Text = "Views";
            // 
            // cboRange
            // 
            this.cboRange.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.cboRange.Location = new System.Drawing.Point(700, 8);
            this.cboRange.Name = "cboRange";
            this.cboRange.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
            this.cboRange.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor;
            this.cboRange.Size = new System.Drawing.Size(204, 20);
            this.cboRange.TabIndex = 5;
            this.cboRange.SelectedIndexChanged += new System.EventHandler(this.cboRange_SelectedIndexChanged);
            // 
            // lblRange
            // 
            this.lblRange.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.lblRange.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far;
            this.lblRange.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None;
            this.lblRange.Location = new System.Drawing.Point(590, 11);
            this.lblRange.Name = "lblRange";
            this.lblRange.Size = new System.Drawing.Size(91, 13);
            this.lblRange.TabIndex = 4;
            this.lblRange.Text = "Range";
            // 
            // splitContainer
            // 
            this.splitContainer.Dock = System.Windows.Forms.DockStyle.Fill;
            this.splitContainer.Location = new System.Drawing.Point(0, 60);
            this.splitContainer.Name = "splitContainer";
            this.splitContainer.Orientation = System.Windows.Forms.Orientation.Horizontal;
            // 
            // splitContainer.Panel1
            // 
            this.splitContainer.Panel1.Controls.Add(this.popupViews);
            this.splitContainer.Panel1.Controls.Add(this.grdTransactions);
            // 
            // splitContainer.Panel2
            // 
            this.splitContainer.Panel2.Controls.Add(this.chartReport);
            this.splitContainer.Size = new System.Drawing.Size(909, 472);
            this.splitContainer.SplitterDistance = 237;
            this.splitContainer.TabIndex = 2;
            // 
            // chartReport
            // 
            this.chartReport.DataSource = this.grdTransactions;
            xyDiagram1.AxisX.Label.Staggered = true;
            xyDiagram1.AxisX.Range.ScrollingRange.SideMarginsEnabled = true;
            xyDiagram1.AxisX.Range.SideMarginsEnabled = true;
            xyDiagram1.AxisX.VisibleInPanesSerializable = "-1";
            xyDiagram1.AxisY.Range.ScrollingRange.SideMarginsEnabled = true;
            xyDiagram1.AxisY.Range.SideMarginsEnabled = true;
            xyDiagram1.AxisY.VisibleInPanesSerializable = "-1";
            xyDiagram1.LabelsResolveOverlappingMinIndent = 50;
            this.chartReport.Diagram = xyDiagram1;
            this.chartReport.Dock = System.Windows.Forms.DockStyle.Fill;
            this.chartReport.Legend.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(192)))), ((int)(((byte)(192)))), ((int)(((byte)(255)))));
            this.chartReport.Legend.MaxHorizontalPercentage = 30D;
            this.chartReport.Location = new System.Drawing.Point(0, 0);
            this.chartReport.Name = "chartReport";
            this.chartReport.PaletteName = "Aspect";
            this.chartReport.SeriesDataMember = "Series";
            this.chartReport.SeriesSerializable = new DevExpress.XtraCharts.Series[0];
            this.chartReport.SeriesTemplate.ArgumentDataMember = "Arguments";
            pointSeriesLabel1.LineVisible = true;
            pointSeriesLabel1.ResolveOverlappingMode = DevExpress.XtraCharts.ResolveOverlappingMode.Default;
            this.chartReport.SeriesTemplate.Label = pointSeriesLabel1;
            pointOptions2.ValueNumericOptions.Format = DevExpress.XtraCharts.NumericFormat.Number;
            this.chartReport.SeriesTemplate.PointOptions = pointOptions2;
            this.chartReport.SeriesTemplate.ValueDataMembersSerializable = "Values";
            this.chartReport.SeriesTemplate.View = lineSeriesView1;
            this.chartReport.Size = new System.Drawing.Size(909, 231);
            this.chartReport.TabIndex = 1;
            // 
            // simpleButtonFilter
            // 
            this.simpleButtonFilter.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.simpleButtonFilter.Location = new System.Drawing.Point(290, 5);
            this.simpleButtonFilter.Name = "simpleButtonFilter";
            this.simpleButtonFilter.Size = new System.Drawing.Size(160, 23);
            this.simpleButtonFilter.TabIndex = 10;
            this.simpleButtonFilter.Text = "Filter";
            this.simpleButtonFilter.Click += new System.EventHandler(this.simpleButtonFilter_Click);
            // 
            // SummaryView
            // 
            this.Appearance.BackColor = System.Drawing.Color.White;
            this.Appearance.Options.UseBackColor = true;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.splitContainer);
            this.Controls.Add(this.pnlTop);
            this.Name = "SummaryView";
            this.Size = new System.Drawing.Size(909, 532);
            ((System.ComponentModel.ISupportInitialize)(this.grdTransactions)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pnlTop)).EndInit();
            this.pnlTop.ResumeLayout(false);
            this.panel1.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.cboViews.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.popupViews)).EndInit();
            this.popupViews.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.trvViews)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.cboRange.Properties)).EndInit();
            this.splitContainer.Panel1.ResumeLayout(false);
            this.splitContainer.Panel2.ResumeLayout(false);
            this.splitContainer.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(xyDiagram1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(pointSeriesLabel1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(lineSeriesView1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.chartReport)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion Component Designer generated code
    }
}
