/*
 * Shows expense and income charts that drill down from a category pie to a per-subcategory series,
 * and an account balance step line, all bound to three binding sources that RefreshData fills. The
 * range and account combo boxes never reload data; they only rewrite the values and conditions of
 * each series' DataFilters, so the filter order set in the designer (account at 0, the subcategory
 * series' category at 1, the date bounds last) must stay as it is. Clicking a pie slice stores the
 * series and point in per-chart fields, and UpdateControls then swaps to the subcategory view.
 * Clicking a title in that view switches back. Print and Export put the three charts into one
 * landscape document.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.XtraCharts;
using Obrotia.MoneyManager.BO;
using Obrotia.MoneyManager.DAL;
using Obrotia.Configuration;
using System.Globalization;
using DevExpress.XtraCharts.Printing;
using DevExpress.XtraPrinting;
using DevExpress.XtraPrintingLinks;
using System.IO;
using System.Diagnostics;
using DevExpress.XtraEditors;

namespace Obrotia.MoneyManager
{
    /// <summary>
    /// Dashboard panel
    /// </summary>
    public partial class Dashboard : DevExpress.XtraEditors.XtraUserControl
    {
        /// <summary>
        /// Selection state for the expense chart. chartPie_ObjectSelected writes it and
        /// UpdateControls reads it, nulling a value once it has acted on it.
        /// </summary>
        protected DevExpress.XtraCharts.Series seriesExpenseSelected;
        protected SeriesPoint pointExpenseSelected;
        protected object selectedExpenseAnotherObject;

        /// <summary>
        /// Selection state for the income chart, handled the same way as the expense fields above.
        /// </summary>
        protected DevExpress.XtraCharts.Series seriesIncomeSelected;
        protected SeriesPoint pointIncomeSelected;
        protected object selectedIncomeAnotherObject;
        public Dashboard()
        {
            InitializeComponent();
            // The names must be added before SelectedIndex is set. The cast assumes the DateRange
            // enum values match the order of GetDateRangeNames. Setting the index raises
            // cboRange_SelectedIndexChanged, which writes the initial date filters.
            cboRange.Properties.Items.AddRange(DateHelper.GetDateRangeNames());
            cboRange.SelectedIndex = (int)DateRange.CurrentMonth;
            cboAccounts.SelectedIndex = 0;
            // The designer leaves the account filters as Equal to "", which matches no named
            // account. Switching them to NotEqual "" makes every chart start on all accounts, the
            // same state cboAccounts_SelectedIndexChanged sets for index 0.
            chartExpenses.Series[0].DataFilters[0].Condition = DataFilterCondition.NotEqual;
            chartExpenses.Series[0].DataFilters[0].Value = "";
            chartExpenses.Series[1].DataFilters[0].Condition = DataFilterCondition.NotEqual;
            chartExpenses.Series[1].DataFilters[0].Value = "";
            // Filter 1 of a subcategory series compares DashboardCategoryName. NotEqual "" lets
            // every category through until a slice is clicked and InitSubCategoriesChart narrows
            // it.
            chartExpenses.Series[1].DataFilters[1].Condition = DataFilterCondition.NotEqual;
            chartExpenses.Series[1].DataFilters[1].Value = "";

            chartIncome.Series[0].DataFilters[0].Condition = DataFilterCondition.NotEqual;
            chartIncome.Series[0].DataFilters[0].Value = "";
            chartIncome.Series[1].DataFilters[0].Condition = DataFilterCondition.NotEqual;
            chartIncome.Series[1].DataFilters[0].Value = "";
            chartIncome.Series[1].DataFilters[1].Condition = DataFilterCondition.NotEqual;
            chartIncome.Series[1].DataFilters[1].Value = "";

            chartBalance.Series[0].DataFilters[0].Condition = DataFilterCondition.NotEqual;
            chartBalance.Series[0].DataFilters[0].Value = "";
        }

        /// <summary>
        /// Refreshes the DataView
        /// </summary>
        public void RefreshData()
        {
            // Captions are re-translated on every call, so a language change takes effect at the
            // next refresh, even when no profile is loaded.
            lblTitle.Text = Config.Language.GetTranslation("DashboardViewer.lblTitle", "  Dashboard");
            lblAccounts.Text = Config.Language.GetTranslation("DashboardViewer.lblAccounts", "Accounts");
            lblRange.Text = Config.Language.GetTranslation("DashboardViewer.lblRange", "Range");
            chartExpenses.Titles[0].Text = Config.Language.GetTranslation("DashboardViewer.chartExpenses.Title1", "Expenses");
            chartExpenses.Titles[1].Text = Config.Language.GetTranslation("DashboardViewer.chartExpenses.Title2", "Back to Main View...");

            chartIncome.Titles[0].Text = Config.Language.GetTranslation("DashboardViewer.chartIncome.Title1", "Income");
            chartIncome.Titles[1].Text = Config.Language.GetTranslation("DashboardViewer.chartIncome.Title2", "Back to Main View...");

            chartBalance.Titles[0].Text = Config.Language.GetTranslation("DashboardViewer.chartBalance.Title1", "Account Balance");


            foreach (Series s in chartExpenses.Series)
            {
                s.TopNOptions.OthersArgument = Config.Language.GetTranslation("DashboardViewer.Others", "Others");
            }

            foreach (Series s in chartIncome.Series)
            {
                s.TopNOptions.OthersArgument = Config.Language.GetTranslation("DashboardViewer.Others", "Others");
            }



            // Clearing the items drops the selection, so the old index is kept first. Math.Max
            // turns -1 into 0, the first range. Restoring the index raises the range handler again
            // and re-applies the date filters.
            int index = Math.Max(cboRange.SelectedIndex, 0);
            cboRange.Properties.Items.Clear();
            cboRange.Properties.Items.AddRange(DateHelper.GetDateRangeNames());
            cboRange.SelectedIndex = index;

            // Everything below needs a loaded profile: the currency code, the accounts and the
            // transactions. Without one, only the captions are updated.
            if (!DBManager.Instance.IsProfileLoaded)
                return;

            // The balance chart's Y axis gets the profile currency symbol before its data is
            // rebound.
            FormatAmountLabel(((DevExpress.XtraCharts.XYDiagram)this.chartBalance.Diagram).AxisY.Label);

            try
            {
                // The "All Accounts" entry must stay at index 0, because
                // cboAccounts_SelectedIndexChanged reads index 0 as "no account filter". Setting
                // index 0 resets the account filter on every refresh.
                cboAccounts.Properties.Items.Clear();
                cboAccounts.Properties.Items.Add(Config.Language.GetTranslation("Common.AllAccounts", "All Accounts"));
                cboAccounts.Properties.Items.AddRange(DALManager.GetAllAccounts());
                cboAccounts.SelectedIndex = 0;

                List<Transaction> expenses = DALManager.GetAllPaymentTransactions();
                List<Transaction> income = DALManager.GetAllNonPaymentTransactions();

                // Empty category names are replaced with a translated placeholder. Otherwise the
                // NotEqual "" category filter on the subcategory series would drop them, and the
                // pie would have a blank argument.
                expenses.ForEach(delegate(Transaction t)
                {
                    if (string.IsNullOrEmpty(t.DashboardCategoryName))
                    {
                        t.DashboardCategoryName = Config.Language.GetTranslation("Common.nocategory", "no category");
                    }
                    if (string.IsNullOrEmpty(t.DashboardSubCategoryName))
                    {
                        t.DashboardSubCategoryName = Config.Language.GetTranslation("Common.nosubcategory", "no subcategory");
                    }
                });

                income.ForEach(delegate(Transaction t)
                {
                    if (string.IsNullOrEmpty(t.DashboardCategoryName))
                    {
                        t.DashboardCategoryName = Config.Language.GetTranslation("Common.nocategory", "no category");
                    }
                    if (string.IsNullOrEmpty(t.DashboardSubCategoryName))
                    {
                        t.DashboardSubCategoryName = Config.Language.GetTranslation("Common.nosubcategory", "no subcategory");
                    }
                });

                // New lists replace the binding sources' data, and each chart is refreshed so its
                // series read the new data under the current filters.
                bsExpenses.DataSource = expenses;
                bsIncome.DataSource = income;

                chartExpenses.RefreshData();
                chartIncome.RefreshData();

                List<Obrotia.MoneyManager.BO.AccountBalance> balances = DALManager.GetAccountBalances();

                this.bsBalance.DataSource = balances;
                this.chartBalance.RefreshData();

                if (balances.Count > 0)
                {
                    // Assumes the balances come ordered by date, so the span runs from the first
                    // item to the last. For example, 45 days gives a grid spacing of 4.5 days,
                    // about ten X-axis gridlines. A span of 10 days or fewer goes back to
                    // automatic spacing.
                    int days = (balances[balances.Count - 1].Date - balances[0].Date).Days;
                    StepLineSeriesView view = (StepLineSeriesView)this.chartBalance.Series[0].View;
                    if (days > 10)
                    {
                        view.AxisX.GridSpacing = days * 1.0 / 10;
                        view.AxisX.GridSpacingAuto = false;
                    }
                    else
                    {
                        view.AxisX.GridSpacingAuto = true;
                    }
                }                
            }
            catch(Exception e)
            {
                // The exception is logged with its stack trace and then rethrown, so the caller
                // still sees the failure.
                MyLog.Logging.Log("Dashboard.RefreshData", e.Message, e.StackTrace);
                throw;
            }

        }

        private void cboRange_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Index -1 shows up while the items are cleared in RefreshData. There is no range to
            // apply then.
            if (cboRange.SelectedIndex == -1)
                return;

            // range[0] is the start and range[1] is the end. Only the filter values change here;
            // the comparison operators come from the designer.
            DateTime[] range = DateHelper.GetDateRange((DateRange)cboRange.SelectedIndex);

            // In the category series the date bounds sit at indexes 1 and 2. In the subcategory
            // series they sit at 2 and 3, after the category filter.
            chartExpenses.Series[0].DataFilters[1].Value = range[0];
            chartExpenses.Series[0].DataFilters[2].Value = range[1];
            chartExpenses.Series[1].DataFilters[2].Value = range[0];
            chartExpenses.Series[1].DataFilters[3].Value = range[1];

            chartIncome.Series[0].DataFilters[1].Value = range[0];
            chartIncome.Series[0].DataFilters[2].Value = range[1];
            chartIncome.Series[1].DataFilters[2].Value = range[0];
            chartIncome.Series[1].DataFilters[3].Value = range[1];

            // The balance series' dates sit at 2 and 3, after the account filter and the Ignore
            // flag filter.
            chartBalance.Series[0].DataFilters[2].Value = range[0];
            chartBalance.Series[0].DataFilters[3].Value = range[1];
        }

        private void cboAccounts_SelectedIndexChanged(object sender, EventArgs e)
        {
            // -1 occurs while RefreshData clears and repopulates the account list.
            if (cboAccounts.SelectedIndex == -1)
                return;

            // Index 0 is "All Accounts". NotEqual "" matches any transaction or balance with a
            // non-empty AccountName.
            if (cboAccounts.SelectedIndex == 0)
            {
                chartExpenses.Series[0].DataFilters[0].Condition = DataFilterCondition.NotEqual;
                chartExpenses.Series[0].DataFilters[0].Value = "";
                chartExpenses.Series[1].DataFilters[0].Condition = DataFilterCondition.NotEqual;
                chartExpenses.Series[1].DataFilters[0].Value = "";

                chartIncome.Series[0].DataFilters[0].Condition = DataFilterCondition.NotEqual;
                chartIncome.Series[0].DataFilters[0].Value = "";
                chartIncome.Series[1].DataFilters[0].Condition = DataFilterCondition.NotEqual;
                chartIncome.Series[1].DataFilters[0].Value = "";

                chartBalance.Series[0].DataFilters[0].Condition = DataFilterCondition.NotEqual;
                chartBalance.Series[0].DataFilters[0].Value = "";
            }
            else
            {
                // A named account is matched by Equal against the selected combo item, which is
                // one of the entries DALManager.GetAllAccounts returned.
                chartExpenses.Series[0].DataFilters[0].Condition = DataFilterCondition.Equal;
                chartExpenses.Series[0].DataFilters[0].Value = cboAccounts.SelectedItem;
                chartExpenses.Series[1].DataFilters[0].Condition = DataFilterCondition.Equal;
                chartExpenses.Series[1].DataFilters[0].Value = cboAccounts.SelectedItem;

                chartIncome.Series[0].DataFilters[0].Condition = DataFilterCondition.Equal;
                chartIncome.Series[0].DataFilters[0].Value = cboAccounts.SelectedItem;
                chartIncome.Series[1].DataFilters[0].Condition = DataFilterCondition.Equal;
                chartIncome.Series[1].DataFilters[0].Value = cboAccounts.SelectedItem;

                chartBalance.Series[0].DataFilters[0].Condition = DataFilterCondition.Equal;
                chartBalance.Series[0].DataFilters[0].Value = cboAccounts.SelectedItem;
            }
        }

        private void FormatAmountLabel(AxisLabel label)
        {
            // CurrencyPositivePattern runs from 0 to 3: 0 is "$n", 1 is "n$", 2 is "$ n" and 3 is
            // "n $". An even value puts the symbol before the number, and the pattern divided by
            // two gives the spaces. For example, 2 gives BeginText = symbol + " ", and 3 gives
            // EndText = " " + symbol.
            NumberFormatInfo nfi = MoneyFormatter.Default.GetCulture(DBManager.Instance.Profile.DefaultCurrencyCode).NumberFormat;
            int pattern = nfi.CurrencyPositivePattern;
            if (pattern % 2 == 0)
            {
                label.BeginText = nfi.CurrencySymbol + new string(' ', pattern / 2);
            }
            else
            {
                label.EndText = new string(' ', (pattern - 1) / 2) + nfi.CurrencySymbol;
            }
        }

        public void Export()
        {
            // The links are added in the order expenses, income, balance, which is the order they
            // appear in the exported document. The document is built before the dialog opens, so
            // it is built even if the user cancels.
            chartBalance.OptionsPrint.SizeMode = PrintSizeMode.Zoom;
            CompositeLink compositeLink = new CompositeLink(new PrintingSystem());
            compositeLink.Landscape = true;
            PrintableComponentLink link_Expense = new PrintableComponentLink();
            PrintableComponentLink link_Income = new PrintableComponentLink();
            PrintableComponentLink link_Balance = new PrintableComponentLink();

            link_Expense.Component = this.chartExpenses;
            link_Income.Component = this.chartIncome;
            link_Balance.Component = this.chartBalance;

            compositeLink.Links.Add(link_Expense);
            compositeLink.Links.Add(link_Income);
            compositeLink.Links.Add(link_Balance);

            compositeLink.CreateDocument();

            ExportFileDialog dlg = new ExportFileDialog();
            // The dialog starts on the desktop, with the translated word "Overview" as the file
            // name.
            string title = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Desktop), Config.Language.GetTranslation("Overview", "Overview"));

            if (dlg.ShowFileDialog(title) == DialogResult.OK)
            {
                // A format not listed here writes nothing.
                switch (dlg.Format)
                {
                    case ExportFileFormat.Pdf:
                        compositeLink.PrintingSystem.ExportToPdf(dlg.FileName);
                        break;

                    case ExportFileFormat.Html:
                        compositeLink.PrintingSystem.ExportToHtml(dlg.FileName);
                        break;

                    case ExportFileFormat.Excel:
                        compositeLink.PrintingSystem.ExportToXls(dlg.FileName);
                        break;

                    case ExportFileFormat.Rtf:
                        compositeLink.PrintingSystem.ExportToRtf(dlg.FileName);
                        break;
                }
            }
        }

        public void Print()
        {
            // Zoom makes each chart scale to the page instead of printing at its on-screen size.
            // The composite link then puts all three in one landscape preview.
            chartExpenses.OptionsPrint.SizeMode = PrintSizeMode.Zoom;
            chartIncome.OptionsPrint.SizeMode = PrintSizeMode.Zoom;
            chartBalance.OptionsPrint.SizeMode = PrintSizeMode.Zoom;
            CompositeLink compositeLink = new CompositeLink(new PrintingSystem());
            compositeLink.Landscape = true;
            PrintableComponentLink link_Expense = new PrintableComponentLink();
            PrintableComponentLink link_Income = new PrintableComponentLink();
            PrintableComponentLink link_Balance = new PrintableComponentLink();

            link_Expense.Component = this.chartExpenses;
            link_Income.Component = this.chartIncome;
            link_Balance.Component = this.chartBalance;

            compositeLink.Links.Add(link_Expense);
            compositeLink.Links.Add(link_Income);
            compositeLink.Links.Add(link_Balance);

            compositeLink.CreateDocument();
            compositeLink.ShowPreview();
        }

        private void Dashboard_SizeChanged(object sender, EventArgs e)
        {
            // chartExpenses is docked Left and chartIncome fills the rest of the top panel, so
            // half the control's width splits the top half evenly. The check skips a zero width.
            if (this.Size.Width > 0)
            {
                chartExpenses.Width = this.Width / 2;
            }
        }

        #region categories
        /// <summary>
        /// Both pie charts name their series "Categories" and "SubCategories" in the designer. The
        /// balance chart has neither, so these lookups return null for it.
        /// </summary>
        private Series CategoriesSeries(ChartControl chart)
        {
            return chart.GetSeriesByName("Categories");
        }
        private Series SubCategoriesSeries(ChartControl chart)
        {
            return chart.GetSeriesByName("SubCategories");
        }

        /// <summary>
        /// Whether the Categories series is visible is the only record of the view: visible means
        /// the main pie, hidden means drilled into one category. A chart without the series counts
        /// as not a categories chart.
        /// </summary>
        private bool IsCategoriesChart(ChartControl chart)
        {
            if (CategoriesSeries(chart) == null)
                return false;

            return CategoriesSeries(chart).Visible;
        }

        protected bool SeriesSelection(ChartControl chart)
        {
            return IsCategoriesChart(chart);
        }

        /// <summary>
        /// In the drilled-down view any chart title can be selected. Only the "Back to Main View"
        /// title is visible there.
        /// </summary>
        protected bool AllowSelectAnotherObject(ChartControl chart, object obj)
        {
            return !IsCategoriesChart(chart) && obj is ChartTitle;
        }

        private void chartPie_ObjectHotTracked(object sender, HotTrackEventArgs e)
        {
            // The cursor belongs to the whole user control. It goes back to Default on each
            // hot-track event and changes to Hand only over a series or a selectable title.
            Cursor = Cursors.Default;
            if (e.Object is Series)
            {
                // Hovering a series is cancelled outside the pie view, though the cursor still
                // changes to Hand.
                e.Cancel = !SeriesSelection(sender as ChartControl);
                Cursor = Cursors.Hand;
            }
            else
            {
                e.Cancel = !AllowSelectAnotherObject(sender as ChartControl, e.Object);
                if (!e.Cancel)
                    Cursor = Cursors.Hand;
            }
        }

        private void chartPie_ObjectSelected(object sender, HotTrackEventArgs e)
        {
            ChartControl chart = sender as ChartControl;

            // The chart is identified by comparing its Name with chartExpenses. Any other chart
            // that raises this event is treated as the income chart.
            bool expense = chart.Name == this.chartExpenses.Name;
            if (e.Object is Series)
            {
                e.Cancel = !SeriesSelection(chart);
                if (SeriesSelection(chart))
                {
                    if (expense)
                    {
                        seriesExpenseSelected = (Series)e.Object;
                        // AdditionalObject is the clicked slice. It is null when the click hit the
                        // series but not a point, and UpdateControls then does not drill down.
                        pointExpenseSelected = e.AdditionalObject as SeriesPoint;
                    }
                    else
                    {
                        seriesIncomeSelected = (Series)e.Object;
                        pointIncomeSelected = e.AdditionalObject as SeriesPoint;
                    }
                }
            }
            else
            {

                // In the drilled-down view a title click is stored for UpdateControls, which
                // switches back to the pie.
                if (AllowSelectAnotherObject(chart, e.Object))
                {
                    if (expense)
                    {
                        selectedExpenseAnotherObject = e.Object;
                    }
                    else
                    {
                        selectedIncomeAnotherObject = e.Object;
                    }
                    

                    e.Cancel = false;
                }
                else
                {
                    // Anything else is rejected. The stored object is cleared and the chart's
                    // visible selection is removed, so no stale highlight stays.
                    if (expense)
                    {
                        this.selectedExpenseAnotherObject = null;
                    }
                    else
                    {
                        this.selectedIncomeAnotherObject = null;
                    }
                    e.Cancel = true;
                    if (expense)
                    {
                        this.chartExpenses.ClearSelection(false);
                    }
                    else
                    {
                        this.chartIncome.ClearSelection(false);
                    }
                }

                // A non-series click in the pie view cancels any pending slice selection, so no
                // drill-down follows.
                if (SeriesSelection(chart))
                {
                    if (expense)
                    {
                        seriesExpenseSelected = null;
                        pointExpenseSelected = null;
                    }
                    else
                    {
                        seriesIncomeSelected = null;
                        pointIncomeSelected = null;
                    }
                }
            }
            // This runs after every selection and acts on whatever state the branches above left.
            UpdateControls(chart);
        }

        private void UpdateControls(ChartControl chart)
        {
            bool expense = chart.Name == this.chartExpenses.Name;
            // In the pie view, a stored series and point trigger the drill-down. Nulling the
            // series afterwards means a later click that changes nothing cannot drill again.
            if (IsCategoriesChart(chart))
            {
                if (expense)
                {
                    if (seriesExpenseSelected != null && pointExpenseSelected != null)
                    {
                        InitSubCategoriesChart(chart, pointExpenseSelected);
                        seriesExpenseSelected = null;
                    }
                }
                else if (seriesIncomeSelected != null && pointIncomeSelected != null)
                {
                    InitSubCategoriesChart(chart, pointIncomeSelected);
                    seriesIncomeSelected = null;
                }
                
            }
            else
            {
                if (expense)
                {
                    // In the drilled-down view, a stored title returns the chart to the pie, and
                    // the title is cleared.
                    if (selectedExpenseAnotherObject is ChartTitle)
                    {
                        InitCategoriesChart(chart);
                        selectedExpenseAnotherObject = null;
                    }
                }
                else if (selectedIncomeAnotherObject is ChartTitle)
                {
                    InitCategoriesChart(chart);
                    selectedIncomeAnotherObject = null;
                }

            }
        }

        private void InitSubCategoriesChart(ChartControl chart, SeriesPoint point)
        {
            // Nothing happens unless both named series exist.
            if (CategoriesSeries(chart) != null && SubCategoriesSeries(chart) != null)
            {
                CategoriesSeries(chart).Visible = false;
                // Filter 1 is DashboardCategoryName. For example, clicking the "Food" slice keeps
                // only Food transactions, summed per subcategory and limited to the top 10. The
                // filter keeps Equal after the chart goes back to the pie.
                SubCategoriesSeries(chart).DataFilters[1].Condition = DataFilterCondition.Equal;
                SubCategoriesSeries(chart).DataFilters[1].Value = point.Argument;
                SubCategoriesSeries(chart).LegendText = point.Argument;
                XYDiagramSeriesViewBase view = SubCategoriesSeries(chart).View as XYDiagramSeriesViewBase;
                // The axis and legend changes apply only when the subcategory view is an XY view.
                // Only then are the titles swapped, which shows the "Back to Main View" link that
                // the user clicks to return.
                if (view != null)
                {
                    AxisXBase xaxe = view.AxisX;
                    xaxe.Label.Angle = 0;
                    xaxe.Label.Antialiasing = true;
                    AxisYBase yaxe = view.AxisY;
                    yaxe.Title.Text = Config.Language.GetTranslation("Common.Amount", "Amount, ") + DBManager.Instance.Profile.DefaultCurrencyCode;
                    yaxe.Title.Visible = true;
                    chart.Legend.AlignmentHorizontal = LegendAlignmentHorizontal.Left;
                    chart.Legend.AlignmentVertical = LegendAlignmentVertical.Top;
                    // Titles[0] is the chart name and Titles[1] is the back link, as added in the
                    // designer.
                    if (chart.Titles.Count > 1)
                    {
                        chart.Titles[0].Visible = false;
                        chart.Titles[1].Visible = true;
                    }
                }
            }
        }
        /// <summary>
        /// Shows the pie again, moves the legend back outside to the right and swaps the titles
        /// back. The subcategory series' filter is left as it is.
        /// </summary>
        private void InitCategoriesChart(ChartControl chart)
        {
            if (this.CategoriesSeries(chart) != null)
            {
                this.CategoriesSeries(chart).Visible = true;
                chart.Legend.AlignmentHorizontal = LegendAlignmentHorizontal.RightOutside;
                chart.Legend.AlignmentVertical = LegendAlignmentVertical.Center;
                if (chart.Titles.Count > 1)
                {
                    chart.Titles[0].Visible = true;
                    chart.Titles[1].Visible = false;
                }
            }
        }

        #endregion

    }
}
