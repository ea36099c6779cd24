using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.XtraEditors;

namespace Obrotia.MoneyManager
{
    public partial class Dashboard
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Component Designer generated code

        /// <summary> 
        /// Required method for Designer support - do not modify 
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            DevExpress.XtraCharts.Series series1 = new DevExpress.XtraCharts.Series();
            DevExpress.XtraCharts.PieSeriesLabel pieSeriesLabel1 = new DevExpress.XtraCharts.PieSeriesLabel();
            DevExpress.XtraCharts.PiePointOptions piePointOptions1 = new DevExpress.XtraCharts.PiePointOptions();
            DevExpress.XtraCharts.PiePointOptions piePointOptions2 = new DevExpress.XtraCharts.PiePointOptions();
            DevExpress.XtraCharts.PieSeriesView pieSeriesView1 = new DevExpress.XtraCharts.PieSeriesView();
            DevExpress.XtraCharts.Series series2 = new DevExpress.XtraCharts.Series();
            DevExpress.XtraCharts.SideBySideBarSeriesLabel sideBySideBarSeriesLabel1 = new DevExpress.XtraCharts.SideBySideBarSeriesLabel();
            DevExpress.XtraCharts.PointOptions pointOptions1 = new DevExpress.XtraCharts.PointOptions();
            DevExpress.XtraCharts.PieSeriesLabel pieSeriesLabel2 = new DevExpress.XtraCharts.PieSeriesLabel();
            DevExpress.XtraCharts.PieSeriesView pieSeriesView2 = new DevExpress.XtraCharts.PieSeriesView();
            DevExpress.XtraCharts.ChartTitle chartTitle1 = new DevExpress.XtraCharts.ChartTitle();
            DevExpress.XtraCharts.ChartTitle chartTitle2 = new DevExpress.XtraCharts.ChartTitle();
            DevExpress.XtraCharts.Series series3 = new DevExpress.XtraCharts.Series();
            DevExpress.XtraCharts.PieSeriesLabel pieSeriesLabel3 = new DevExpress.XtraCharts.PieSeriesLabel();
            DevExpress.XtraCharts.PiePointOptions piePointOptions3 = new DevExpress.XtraCharts.PiePointOptions();
            DevExpress.XtraCharts.PiePointOptions piePointOptions4 = new DevExpress.XtraCharts.PiePointOptions();
            DevExpress.XtraCharts.PieSeriesView pieSeriesView3 = new DevExpress.XtraCharts.PieSeriesView();
            DevExpress.XtraCharts.Series series4 = new DevExpress.XtraCharts.Series();
            DevExpress.XtraCharts.SideBySideBarSeriesLabel sideBySideBarSeriesLabel2 = new DevExpress.XtraCharts.SideBySideBarSeriesLabel();
            DevExpress.XtraCharts.PointOptions pointOptions2 = new DevExpress.XtraCharts.PointOptions();
            DevExpress.XtraCharts.SideBySideBarSeriesView sideBySideBarSeriesView1 = new DevExpress.XtraCharts.SideBySideBarSeriesView();
            DevExpress.XtraCharts.PieSeriesLabel pieSeriesLabel4 = new DevExpress.XtraCharts.PieSeriesLabel();
            DevExpress.XtraCharts.PieSeriesView pieSeriesView4 = new DevExpress.XtraCharts.PieSeriesView();
            DevExpress.XtraCharts.ChartTitle chartTitle3 = new DevExpress.XtraCharts.ChartTitle();
            DevExpress.XtraCharts.ChartTitle chartTitle4 = new DevExpress.XtraCharts.ChartTitle();
            DevExpress.XtraCharts.XYDiagram xyDiagram1 = new DevExpress.XtraCharts.XYDiagram();
            DevExpress.XtraCharts.Series series5 = new DevExpress.XtraCharts.Series();
            DevExpress.XtraCharts.PointSeriesLabel pointSeriesLabel1 = new DevExpress.XtraCharts.PointSeriesLabel();
            DevExpress.XtraCharts.StepLineSeriesView stepLineSeriesView1 = new DevExpress.XtraCharts.StepLineSeriesView();
            DevExpress.XtraCharts.PointSeriesLabel pointSeriesLabel2 = new DevExpress.XtraCharts.PointSeriesLabel();
            DevExpress.XtraCharts.PointOptions pointOptions3 = new DevExpress.XtraCharts.PointOptions();
            DevExpress.XtraCharts.StepLineSeriesView stepLineSeriesView2 = new DevExpress.XtraCharts.StepLineSeriesView();
            DevExpress.XtraCharts.ChartTitle chartTitle5 = new DevExpress.XtraCharts.ChartTitle();
            this.bsIncome = new System.Windows.Forms.BindingSource(this.components);
            this.bsExpenses = new System.Windows.Forms.BindingSource(this.components);
            this.bsBalance = new System.Windows.Forms.BindingSource(this.components);
            this.pnlTop = new DevExpress.XtraEditors.PanelControl();
            this.cboAccounts = new DevExpress.XtraEditors.ComboBoxEdit();
            this.lblAccounts = new DevExpress.XtraEditors.LabelControl();
            this.cboRange = new DevExpress.XtraEditors.ComboBoxEdit();
            this.lblRange = new DevExpress.XtraEditors.LabelControl();
            this.lblTitle = new DevExpress.XtraEditors.LabelControl();
            this.splitContainer1 = new System.Windows.Forms.SplitContainer();
            this.chartIncome = new DevExpress.XtraCharts.ChartControl();
            this.chartExpenses = new DevExpress.XtraCharts.ChartControl();
            this.chartBalance = new DevExpress.XtraCharts.ChartControl();
            ((System.ComponentModel.ISupportInitialize)(this.bsIncome)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.bsExpenses)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.bsBalance)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pnlTop)).BeginInit();
            this.pnlTop.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.cboAccounts.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.cboRange.Properties)).BeginInit();
            this.splitContainer1.Panel1.SuspendLayout();
            this.splitContainer1.Panel2.SuspendLayout();
            this.splitContainer1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.chartIncome)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(series1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(pieSeriesLabel1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(pieSeriesView1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(series2)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(sideBySideBarSeriesLabel1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(pieSeriesLabel2)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(pieSeriesView2)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.chartExpenses)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(series3)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(pieSeriesLabel3)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(pieSeriesView3)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(series4)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(sideBySideBarSeriesLabel2)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(sideBySideBarSeriesView1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(pieSeriesLabel4)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(pieSeriesView4)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.chartBalance)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(xyDiagram1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(series5)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(pointSeriesLabel1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(stepLineSeriesView1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(pointSeriesLabel2)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(stepLineSeriesView2)).BeginInit();
            this.SuspendLayout();
            // 
            // bsIncome
            // 
            this.bsIncome.DataSource = typeof(Obrotia.MoneyManager.BO.Transaction);
            // 
            // bsExpenses
            // 
            this.bsExpenses.AllowNew = false;
            this.bsExpenses.DataSource = typeof(Obrotia.MoneyManager.BO.Transaction);
            // 
            // bsBalance
            // 
            this.bsBalance.AllowNew = false;
            this.bsBalance.DataSource = typeof(Obrotia.MoneyManager.BO.AccountBalance);
            // 
            // pnlTop
            // 
            this.pnlTop.Controls.Add(this.cboAccounts);
            this.pnlTop.Controls.Add(this.lblAccounts);
            this.pnlTop.Controls.Add(this.cboRange);
            this.pnlTop.Controls.Add(this.lblRange);
            this.pnlTop.Controls.Add(this.lblTitle);
            this.pnlTop.Dock = System.Windows.Forms.DockStyle.Top;
            this.pnlTop.Location = new System.Drawing.Point(0, 0);
            this.pnlTop.Name = "pnlTop";
            this.pnlTop.Size = new System.Drawing.Size(679, 36);
            this.pnlTop.TabIndex = 2;
            // 
            // cboAccounts
            // 
            this.cboAccounts.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.cboAccounts.Location = new System.Drawing.Point(362, 9);
            this.cboAccounts.Name = "cboAccounts";
            this.cboAccounts.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
            this.cboAccounts.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor;
            this.cboAccounts.Size = new System.Drawing.Size(118, 20);
            this.cboAccounts.TabIndex = 5;
            this.cboAccounts.SelectedIndexChanged += new System.EventHandler(this.cboAccounts_SelectedIndexChanged);
            // 
            // lblAccounts
            // 
            this.lblAccounts.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.lblAccounts.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far;
            this.lblAccounts.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal;
            this.lblAccounts.Location = new System.Drawing.Point(292, 13);
            this.lblAccounts.Name = "lblAccounts";
            this.lblAccounts.Size = new System.Drawing.Size(61, 13);
            this.lblAccounts.TabIndex = 4;
            this.lblAccounts.Text = "Accounts";
            // 
            // cboRange
            // 
            this.cboRange.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.cboRange.Location = new System.Drawing.Point(556, 8);
            this.cboRange.Name = "cboRange";
            this.cboRange.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
            this.cboRange.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor;
            this.cboRange.Size = new System.Drawing.Size(118, 20);
            this.cboRange.TabIndex = 3;
            this.cboRange.SelectedIndexChanged += new System.EventHandler(this.cboRange_SelectedIndexChanged);
            // 
            // lblRange
            // 
            this.lblRange.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.lblRange.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far;
            this.lblRange.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal;
            this.lblRange.Location = new System.Drawing.Point(486, 12);
            this.lblRange.Name = "lblRange";
            this.lblRange.Size = new System.Drawing.Size(61, 13);
            this.lblRange.TabIndex = 2;
            this.lblRange.Text = "Range";
            // 
            // lblTitle
            // 
            this.lblTitle.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal;
            this.lblTitle.Dock = System.Windows.Forms.DockStyle.Left;
            this.lblTitle.Location = new System.Drawing.Point(2, 2);
            this.lblTitle.Name = "lblTitle";
            this.lblTitle.Padding = new System.Windows.Forms.Padding(5, 0, 0, 0);
            this.lblTitle.Size = new System.Drawing.Size(159, 32);
            this.lblTitle.TabIndex = 1;
            this.lblTitle.Text = "  Dashboard";
            // 
            // splitContainer1
            // 
            this.splitContainer1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.splitContainer1.Location = new System.Drawing.Point(0, 36);
            this.splitContainer1.Name = "splitContainer1";
            this.splitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal;
            // 
            // splitContainer1.Panel1
            // 
            this.splitContainer1.Panel1.Controls.Add(this.chartIncome);
            this.splitContainer1.Panel1.Controls.Add(this.chartExpenses);
            // 
            // splitContainer1.Panel2
            // 
            this.splitContainer1.Panel2.Controls.Add(this.chartBalance);
            this.splitContainer1.Size = new System.Drawing.Size(679, 446);
            this.splitContainer1.SplitterDistance = 229;
            this.splitContainer1.TabIndex = 4;
            // 
            // chartIncome
            // 
            this.chartIncome.BorderOptions.Visible = false;
            this.chartIncome.Cursor = System.Windows.Forms.Cursors.Hand;
            this.chartIncome.Dock = System.Windows.Forms.DockStyle.Fill;
            this.chartIncome.Location = new System.Drawing.Point(315, 0);
            this.chartIncome.Name = "chartIncome";
            this.chartIncome.PaletteName = "Mixed";
            this.chartIncome.RuntimeSelection = true;
            this.chartIncome.RuntimeSeriesSelectionMode = DevExpress.XtraCharts.SeriesSelectionMode.Point;
            series1.ArgumentDataMember = "DashboardCategoryName";
            series1.DataFilters.ClearAndAddRange(new DevExpress.XtraCharts.DataFilter[] {
            new DevExpress.XtraCharts.DataFilter("AccountName", "System.String", DevExpress.XtraCharts.DataFilterCondition.Equal, ""),
            new DevExpress.XtraCharts.DataFilter("Date", "System.DateTime", DevExpress.XtraCharts.DataFilterCondition.GreaterThan, new System.DateTime(((long)(0)))),
            new DevExpress.XtraCharts.DataFilter("Date", "System.DateTime", DevExpress.XtraCharts.DataFilterCondition.LessThanOrEqual, new System.DateTime(2999, 1, 1, 0, 0, 0, 0))});
            series1.DataSource = this.bsIncome;
            pieSeriesLabel1.LineVisible = true;
            series1.Label = pieSeriesLabel1;
            piePointOptions1.PointView = DevExpress.XtraCharts.PointView.Values;
            piePointOptions1.ValueNumericOptions.Format = DevExpress.XtraCharts.NumericFormat.Percent;
            piePointOptions1.ValueNumericOptions.Precision = 0;
            series1.LegendPointOptions = piePointOptions1;
            series1.Name = "Categories";
            piePointOptions2.ValueNumericOptions.Format = DevExpress.XtraCharts.NumericFormat.Percent;
            piePointOptions2.ValueNumericOptions.Precision = 0;
            series1.PointOptions = piePointOptions2;
            series1.SummaryFunction = "SUM([AmountInDefaultCurrencyPositive])";
            series1.SynchronizePointOptions = false;
            series1.TopNOptions.Count = 10;
            series1.TopNOptions.Enabled = true;
            series1.TopNOptions.OthersArgument = "Others";
            series1.TopNOptions.ShowOthers = false;
            pieSeriesView1.ExplodeMode = DevExpress.XtraCharts.PieExplodeMode.All;
            pieSeriesView1.RuntimeExploding = false;
            series1.View = pieSeriesView1;
            series2.ArgumentDataMember = "DashboardSubCategoryName";
            series2.DataFilters.ClearAndAddRange(new DevExpress.XtraCharts.DataFilter[] {
            new DevExpress.XtraCharts.DataFilter("AccountName", "System.String", DevExpress.XtraCharts.DataFilterCondition.Equal, null),
            new DevExpress.XtraCharts.DataFilter("DashboardCategoryName", "System.String", DevExpress.XtraCharts.DataFilterCondition.Equal, null),
            new DevExpress.XtraCharts.DataFilter("Date", "System.DateTime", DevExpress.XtraCharts.DataFilterCondition.GreaterThan, new System.DateTime(((long)(0)))),
            new DevExpress.XtraCharts.DataFilter("Date", "System.DateTime", DevExpress.XtraCharts.DataFilterCondition.LessThanOrEqual, new System.DateTime(2999, 1, 1, 0, 0, 0, 0))});
            series2.DataSource = this.bsIncome;
            sideBySideBarSeriesLabel1.LineVisible = true;
            series2.Label = sideBySideBarSeriesLabel1;
            series2.Name = "SubCategories";
            pointOptions1.ValueNumericOptions.Format = DevExpress.XtraCharts.NumericFormat.Currency;
            series2.PointOptions = pointOptions1;
            series2.SeriesPointsSorting = DevExpress.XtraCharts.SortingMode.Ascending;
            series2.SummaryFunction = "SUM([AmountInDefaultCurrencyPositive])";
            series2.TopNOptions.Count = 10;
            series2.TopNOptions.Enabled = true;
            series2.TopNOptions.OthersArgument = "Others";
            series2.TopNOptions.ShowOthers = false;
            this.chartIncome.SeriesSerializable = new DevExpress.XtraCharts.Series[] {
        series1,
        series2};
            pieSeriesLabel2.LineVisible = true;
            this.chartIncome.SeriesTemplate.Label = pieSeriesLabel2;
            pieSeriesView2.RuntimeExploding = false;
            this.chartIncome.SeriesTemplate.View = pieSeriesView2;
            this.chartIncome.Size = new System.Drawing.Size(364, 229);
            this.chartIncome.TabIndex = 6;
            chartTitle1.Text = "Income";
            chartTitle2.Alignment = System.Drawing.StringAlignment.Near;
            chartTitle2.Antialiasing = false;
            chartTitle2.Font = new System.Drawing.Font("Tahoma", 10F, System.Drawing.FontStyle.Underline);
            chartTitle2.Text = "Back To Main view...";
            chartTitle2.TextColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(0)))), ((int)(((byte)(255)))));
            chartTitle2.Visible = false;
            this.chartIncome.Titles.AddRange(new DevExpress.XtraCharts.ChartTitle[] {
            chartTitle1,
            chartTitle2});
            this.chartIncome.ObjectSelected += new DevExpress.XtraCharts.HotTrackEventHandler(this.chartPie_ObjectSelected);
            this.chartIncome.ObjectHotTracked += new DevExpress.XtraCharts.HotTrackEventHandler(this.chartPie_ObjectHotTracked);
            // 
            // chartExpenses
            // 
            this.chartExpenses.BorderOptions.Visible = false;
            this.chartExpenses.Cursor = System.Windows.Forms.Cursors.Default;
            this.chartExpenses.Dock = System.Windows.Forms.DockStyle.Left;
            this.chartExpenses.Location = new System.Drawing.Point(0, 0);
            this.chartExpenses.Name = "chartExpenses";
            this.chartExpenses.PaletteName = "Mixed";
            this.chartExpenses.RuntimeSelection = true;
            this.chartExpenses.RuntimeSeriesSelectionMode = DevExpress.XtraCharts.SeriesSelectionMode.Point;
            series3.ArgumentDataMember = "DashboardCategoryName";
            series3.DataFilters.ClearAndAddRange(new DevExpress.XtraCharts.DataFilter[] {
            new DevExpress.XtraCharts.DataFilter("AccountName", "System.String", DevExpress.XtraCharts.DataFilterCondition.Equal, ""),
            new DevExpress.XtraCharts.DataFilter("Date", "System.DateTime", DevExpress.XtraCharts.DataFilterCondition.GreaterThanOrEqual, new System.DateTime(((long)(0)))),
            new DevExpress.XtraCharts.DataFilter("Date", "System.DateTime", DevExpress.XtraCharts.DataFilterCondition.LessThanOrEqual, new System.DateTime(2999, 1, 1, 0, 0, 0, 0))});
            series3.DataSource = this.bsExpenses;
            pieSeriesLabel3.LineVisible = true;
            series3.Label = pieSeriesLabel3;
            piePointOptions3.PointView = DevExpress.XtraCharts.PointView.Values;
            piePointOptions3.ValueNumericOptions.Format = DevExpress.XtraCharts.NumericFormat.Percent;
            piePointOptions3.ValueNumericOptions.Precision = 0;
            series3.LegendPointOptions = piePointOptions3;
            series3.Name = "Categories";
            piePointOptions4.ValueNumericOptions.Format = DevExpress.XtraCharts.NumericFormat.Percent;
            piePointOptions4.ValueNumericOptions.Precision = 0;
            series3.PointOptions = piePointOptions4;
            series3.SummaryFunction = "SUM([AmountInDefaultCurrencyPositive])";
            series3.SynchronizePointOptions = false;
            series3.TopNOptions.Count = 10;
            series3.TopNOptions.Enabled = true;
            series3.TopNOptions.OthersArgument = "Others";
            series3.TopNOptions.ShowOthers = false;
            pieSeriesView3.ExplodeMode = DevExpress.XtraCharts.PieExplodeMode.All;
            pieSeriesView3.RuntimeExploding = false;
            series3.View = pieSeriesView3;
            series4.ArgumentDataMember = "DashboardSubCategoryName";
            series4.DataFilters.ClearAndAddRange(new DevExpress.XtraCharts.DataFilter[] {
            new DevExpress.XtraCharts.DataFilter("AccountName", "System.String", DevExpress.XtraCharts.DataFilterCondition.NotEqual, " "),
            new DevExpress.XtraCharts.DataFilter("DashboardCategoryName", "System.String", DevExpress.XtraCharts.DataFilterCondition.Equal, null),
            new DevExpress.XtraCharts.DataFilter("Date", "System.DateTime", DevExpress.XtraCharts.DataFilterCondition.GreaterThan, new System.DateTime(1001, 1, 1, 0, 0, 0, 0)),
            new DevExpress.XtraCharts.DataFilter("Date", "System.DateTime", DevExpress.XtraCharts.DataFilterCondition.LessThanOrEqual, new System.DateTime(2999, 1, 1, 0, 0, 0, 0))});
            series4.DataSource = this.bsExpenses;
            sideBySideBarSeriesLabel2.LineVisible = true;
            series4.Label = sideBySideBarSeriesLabel2;
            series4.Name = "SubCategories";
            pointOptions2.ValueNumericOptions.Format = DevExpress.XtraCharts.NumericFormat.Currency;
            series4.PointOptions = pointOptions2;
            series4.SeriesPointsSorting = DevExpress.XtraCharts.SortingMode.Ascending;
            series4.SeriesPointsSortingKey = DevExpress.XtraCharts.SeriesPointKey.Value_1;
            series4.SummaryFunction = "SUM([AmountInDefaultCurrencyPositive])";
            series4.TopNOptions.Count = 10;
            series4.TopNOptions.Enabled = true;
            series4.TopNOptions.OthersArgument = "Others";
            series4.TopNOptions.ShowOthers = false;
            sideBySideBarSeriesView1.ColorEach = true;
            series4.View = sideBySideBarSeriesView1;
            this.chartExpenses.SeriesSerializable = new DevExpress.XtraCharts.Series[] {
        series3,
        series4};
            pieSeriesLabel4.LineVisible = true;
            this.chartExpenses.SeriesTemplate.Label = pieSeriesLabel4;
            pieSeriesView4.RuntimeExploding = false;
            this.chartExpenses.SeriesTemplate.View = pieSeriesView4;
            this.chartExpenses.Size = new System.Drawing.Size(315, 229);
            this.chartExpenses.TabIndex = 5;
            chartTitle3.Text = "Expenses";
            chartTitle4.Alignment = System.Drawing.StringAlignment.Near;
            chartTitle4.Antialiasing = false;
            chartTitle4.Font = new System.Drawing.Font("Tahoma", 10F, System.Drawing.FontStyle.Underline);
            chartTitle4.Text = "Back to Main view...";
            chartTitle4.TextColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(0)))), ((int)(((byte)(255)))));
            chartTitle4.Visible = false;
            this.chartExpenses.Titles.AddRange(new DevExpress.XtraCharts.ChartTitle[] {
            chartTitle3,
            chartTitle4});
            this.chartExpenses.ObjectSelected += new DevExpress.XtraCharts.HotTrackEventHandler(this.chartPie_ObjectSelected);
            this.chartExpenses.ObjectHotTracked += new DevExpress.XtraCharts.HotTrackEventHandler(this.chartPie_ObjectHotTracked);
            // 
            // chartBalance
            // 
            xyDiagram1.AxisX.Range.ScrollingRange.SideMarginsEnabled = true;
            xyDiagram1.AxisX.Range.SideMarginsEnabled = true;
            xyDiagram1.AxisX.VisibleInPanesSerializable = "-1";
            xyDiagram1.AxisY.Range.ScrollingRange.SideMarginsEnabled = true;
            xyDiagram1.AxisY.Range.SideMarginsEnabled = true;
            xyDiagram1.AxisY.VisibleInPanesSerializable = "-1";
            xyDiagram1.DefaultPane.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(192)))), ((int)(((byte)(192)))), ((int)(((byte)(255)))));
            xyDiagram1.LabelsResolveOverlappingMinIndent = 50;
            this.chartBalance.Diagram = xyDiagram1;
            this.chartBalance.Dock = System.Windows.Forms.DockStyle.Fill;
            this.chartBalance.Legend.Visible = false;
            this.chartBalance.Location = new System.Drawing.Point(0, 0);
            this.chartBalance.Name = "chartBalance";
            this.chartBalance.PaletteName = "Aspect";
            series5.ArgumentDataMember = "Date";
            series5.ArgumentScaleType = DevExpress.XtraCharts.ScaleType.DateTime;
            series5.DataFilters.ClearAndAddRange(new DevExpress.XtraCharts.DataFilter[] {
            new DevExpress.XtraCharts.DataFilter("AccountName", "System.String", DevExpress.XtraCharts.DataFilterCondition.NotEqual, null),
            new DevExpress.XtraCharts.DataFilter("Ignore", "System.Boolean", DevExpress.XtraCharts.DataFilterCondition.Equal, false),
            new DevExpress.XtraCharts.DataFilter("Date", "System.DateTime", DevExpress.XtraCharts.DataFilterCondition.GreaterThan, new System.DateTime(((long)(0)))),
            new DevExpress.XtraCharts.DataFilter("Date", "System.DateTime", DevExpress.XtraCharts.DataFilterCondition.LessThanOrEqual, new System.DateTime(2999, 1, 1, 0, 0, 0, 0))});
            series5.DataSource = this.bsBalance;
            pointSeriesLabel1.Angle = 60;
            pointSeriesLabel1.LineVisible = true;
            pointSeriesLabel1.ResolveOverlappingMode = DevExpress.XtraCharts.ResolveOverlappingMode.HideOverlapped;
            series5.Label = pointSeriesLabel1;
            series5.Name = "Series 1";
            series5.SummaryFunction = "SUM([RoundBalance])";
            series5.View = stepLineSeriesView1;
            this.chartBalance.SeriesSerializable = new DevExpress.XtraCharts.Series[] {
        series5};
            pointSeriesLabel2.LineVisible = true;
            this.chartBalance.SeriesTemplate.Label = pointSeriesLabel2;
            pointOptions3.ValueNumericOptions.Format = DevExpress.XtraCharts.NumericFormat.Number;
            this.chartBalance.SeriesTemplate.PointOptions = pointOptions3;
            this.chartBalance.SeriesTemplate.View = stepLineSeriesView2;
            this.chartBalance.Size = new System.Drawing.Size(679, 213);
            this.chartBalance.TabIndex = 0;
            chartTitle5.Text = "Account Balance";
            this.chartBalance.Titles.AddRange(new DevExpress.XtraCharts.ChartTitle[] {
            chartTitle5});
            // 
            // Dashboard
            // 
            this.Appearance.BackColor = System.Drawing.Color.White;
            this.Appearance.Options.UseBackColor = true;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.splitContainer1);
            this.Controls.Add(this.pnlTop);
            this.Name = "Dashboard";
            this.Size = new System.Drawing.Size(679, 482);
            this.SizeChanged += new System.EventHandler(this.Dashboard_SizeChanged);
            ((System.ComponentModel.ISupportInitialize)(this.bsIncome)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.bsExpenses)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.bsBalance)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pnlTop)).EndInit();
            this.pnlTop.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.cboAccounts.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.cboRange.Properties)).EndInit();
            this.splitContainer1.Panel1.ResumeLayout(false);
            this.splitContainer1.Panel2.ResumeLayout(false);
            this.splitContainer1.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(pieSeriesLabel1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(pieSeriesView1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(series1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(sideBySideBarSeriesLabel1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(series2)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(pieSeriesLabel2)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(pieSeriesView2)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.chartIncome)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(pieSeriesLabel3)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(pieSeriesView3)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(series3)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(sideBySideBarSeriesLabel2)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(sideBySideBarSeriesView1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(series4)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(pieSeriesLabel4)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(pieSeriesView4)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.chartExpenses)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(xyDiagram1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(pointSeriesLabel1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(stepLineSeriesView1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(series5)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(pointSeriesLabel2)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(stepLineSeriesView2)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.chartBalance)).EndInit();
            this.ResumeLayout(false);

        }
        #endregion

        private PanelControl pnlTop;
        private LabelControl lblTitle;
        private System.Windows.Forms.SplitContainer splitContainer1;
        private LabelControl lblRange;
        private ComboBoxEdit cboRange;
        private ComboBoxEdit cboAccounts;
        private LabelControl lblAccounts;
        private System.Windows.Forms.BindingSource bsIncome;
        private System.Windows.Forms.BindingSource bsBalance;
        private DevExpress.XtraCharts.ChartControl chartIncome;
        private DevExpress.XtraCharts.ChartControl chartExpenses;
        private System.Windows.Forms.BindingSource bsExpenses;
        private DevExpress.XtraCharts.ChartControl chartBalance;
    }
}
