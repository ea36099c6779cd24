using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Printing;
using System.Windows.Forms;
using AbFlexTrans;
using DevExpress.XtraBars;
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraTab;
using RalreVex.BuyForms;
using RalreVex.Environment;
using RalreVex.Environment.Configuration;
using RalreVex.Letterhead;

namespace RalreVex
{
    /// <summary>
    /// The viewer's window: the print jobs that JobManager finds on the left; on the right the preview of the selected
    /// job or letterhead form, the stationery editor and the letterhead forms. Stationery and letterhead forms are
    /// functions of the Professional version: after the test period they open the upgrade window instead.
    /// </summary>
    public class RalreVexMainForm : XtraForm
    {
        readonly JobList.JobList jobList = new JobList.JobList();
        readonly StationeryDocument stationeryDocument = new StationeryDocument();
        readonly FormManager formManager = new FormManager();
        readonly FormFactoryControl formFactoryControl;
        StationeryControl stationeryControl;

        readonly BarManager barManager = new BarManager();
        readonly BarEditItem itemFamily = new BarEditItem { Caption = "Font" };
        readonly BarEditItem itemStyle = new BarEditItem { Caption = "Style" };
        readonly BarEditItem itemSize = new BarEditItem { Caption = "Size" };

        readonly XtraTabControl tabs = new XtraTabControl { Dock = DockStyle.Fill };
        readonly XtraTabPage tabPreview = new XtraTabPage();
        readonly XtraTabPage tabStationery = new XtraTabPage();
        readonly XtraTabPage tabForms = new XtraTabPage();
        readonly ListBoxControl listStationery = new ListBoxControl { Dock = DockStyle.Left, Width = 150 };
        readonly Panel panelStationery = new Panel { Dock = DockStyle.Fill, AutoScroll = true };
        readonly ComboBoxEdit comboApplyTo = new ComboBoxEdit { Width = 150 };
        readonly NumericUpDown numStartOn = new NumericUpDown { Minimum = 1, Maximum = 9999, Width = 60 };
        readonly NumericUpDown numStartNumberAt = new NumericUpDown { Minimum = 1, Maximum = 9999, Width = 60 };
        readonly ListBoxControl listForms = new ListBoxControl { Dock = DockStyle.Fill };

        public RalreVexMainForm()
        {
            Text = LanguageManager.Instance.GetTranslation("RalreVexMainForm.Title", "RalreVex 2012");
            ClientSize = new Size(1000, 680);
            StartPosition = FormStartPosition.CenterScreen;

            formFactoryControl = new FormFactoryControl(formManager) { Dock = DockStyle.Fill };
            tabPreview.Text = LanguageManager.Instance.GetTranslation("RalreVexMainForm.tabPreview", "Vorschau");
            tabPreview.Controls.Add(formFactoryControl);

            tabStationery.Text = LanguageManager.Instance.GetTranslation("RalreVexMainForm.tabStationery", "Briefpapier");
            comboApplyTo.Properties.Items.AddRange(new object[] { "first page only", "each page", "first sheet only", "each sheet" });
            comboApplyTo.Properties.TextEditStyle = TextEditStyles.DisableTextEditor;
            comboApplyTo.SelectedIndexChanged += (s, e) => { if (stationeryDocument.CurrentIndex != -1 && comboApplyTo.SelectedIndex != -1) { stationeryControl.SetApplyTo((string)comboApplyTo.SelectedItem); stationeryDocument.ApplyTo = comboApplyTo.SelectedIndex; } };
            numStartOn.ValueChanged += (s, e) => { if (stationeryDocument.CurrentIndex != -1) { stationeryControl.SetStartOn((int)numStartOn.Value); stationeryDocument.StartOnSheet = (int)numStartOn.Value; } };
            numStartNumberAt.ValueChanged += (s, e) => { if (stationeryDocument.CurrentIndex != -1) { stationeryControl.SetStartNumberAt((int)numStartNumberAt.Value); stationeryDocument.StartSheetNumber = (int)numStartNumberAt.Value; } };
            FlowLayoutPanel stationeryOptions = new FlowLayoutPanel { Dock = DockStyle.Top, Height = 30 };
            stationeryOptions.Controls.AddRange(new Control[] {
                new Label { Text = "Apply to:", AutoSize = true, Margin = new Padding(3, 6, 3, 0) }, comboApplyTo,
                new Label { Text = "Start on:", AutoSize = true, Margin = new Padding(3, 6, 3, 0) }, numStartOn,
                new Label { Text = "Start number at:", AutoSize = true, Margin = new Padding(3, 6, 3, 0) }, numStartNumberAt });
            listStationery.Items.AddRange(stationeryDocument.sm.List.ToArray());
            listStationery.SelectedIndexChanged += (s, e) => SelectStationery(listStationery.SelectedIndex);
            tabStationery.Controls.Add(panelStationery);
            tabStationery.Controls.Add(stationeryOptions);
            tabStationery.Controls.Add(listStationery);
            panelStationery.Resize += (s, e) => { if (stationeryControl != null) stationeryControl.UpdateSize(panelStationery.ClientSize.Width, panelStationery.ClientSize.Height); };

            tabForms.Text = LanguageManager.Instance.GetTranslation("RalreVexMainForm.tabForms", "Formulare");
            SimpleButton btnAddForm = new SimpleButton { Dock = DockStyle.Top, Text = LanguageManager.Instance.GetTranslation("RalreVexMainForm.btnAddForm", "Formular aus Druckauftrag erstellen") };
            SimpleButton btnRemoveForm = new SimpleButton { Dock = DockStyle.Bottom, Text = LanguageManager.Instance.GetTranslation("RalreVexMainForm.btnRemoveForm", "Formular löschen") };
            btnAddForm.Click += (s, e) => AddFormFromSelectedJob();
            btnRemoveForm.Click += (s, e) => { if (formManager.CurrentFormModel != null) { formManager.RemoveForm(formManager.CurrentFormModel); ShowForms(); } };
            listForms.SelectedIndexChanged += (s, e) => { formManager.SetCurrentForm(listForms.SelectedIndex); formFactoryControl.FormSelectedChanged(); };
            tabForms.Controls.Add(listForms);
            tabForms.Controls.Add(btnAddForm);
            tabForms.Controls.Add(btnRemoveForm);
            ShowForms();

            tabs.TabPages.AddRange(new XtraTabPage[] { tabPreview, tabStationery, tabForms });
            tabs.Selecting += (s, e) => { if (e.TabPage != tabPreview && !ProfessionalFunctionsUsable()) e.Cancel = true; };

            jobList.Dock = DockStyle.Left;
            jobList.Width = 240;
            jobList.jobPageActivated += jobList_jobPageActivated;
            Controls.Add(tabs);
            Controls.Add(jobList);

            BarButtonItem btnPrint = new BarButtonItem(barManager, LanguageManager.Instance.GetTranslation("RalreVexMainForm.btnPrint", "Drucken"));
            btnPrint.ItemClick += (s, e) => ChoosePrinterAndPrint();
            BarButtonItem btnSave = new BarButtonItem(barManager, LanguageManager.Instance.GetTranslation("RalreVexMainForm.btnSave", "Speichern"));
            btnSave.ItemClick += (s, e) => SaveJobs();
            BarButtonItem btnStatistics = new BarButtonItem(barManager, LanguageManager.Instance.GetTranslation("RalreVexMainForm.btnStatistics", "Statistik"));
            BarButtonItem btnUpgrade = new BarButtonItem(barManager, LanguageManager.Instance.GetTranslation("RalreVexMainForm.btnUpgrade", "Vollversion"));
            btnStatistics.ItemClick += (s, e) => { using (Statistics.StatisticsForm form = new Statistics.StatisticsForm()) form.ShowDialog(this); };
            btnUpgrade.ItemClick += (s, e) => { using (UpgradeForm form = new UpgradeForm(false)) form.ShowDialog(this); };
            itemFamily.ItemClick += (s, e) => ApplyFont(e.Item);
            itemStyle.ItemClick += (s, e) => ApplyFont(e.Item);
            itemSize.ItemClick += (s, e) => ApplyFont(e.Item);
            Bar bar = new Bar(barManager, "Tools");
            foreach (BarItem item in new BarItem[] { btnPrint, btnSave, btnStatistics, btnUpgrade, itemFamily, itemStyle, itemSize })
                bar.ItemLinks.Add(item);
            barManager.Form = this;

            JobManager.newJobsFound += JobManager_newJobsFound;
            JobManager.actualised += JobManager_actualised;
            Load += (s, e) => JobManager.StartMonitoringSpoolFolder();
            FormClosed += (s, e) => JobManager.StopListeningForPrintJobs();
        }

        /// <summary>
        /// Shows the selected job again after a change of its stationery.
        /// </summary>
        public void UpdateJob()
        {
            formFactoryControl.RepaintForm();
        }

        /// <summary>
        /// Asks for the printer (the last one chosen is offered first) and prints the selected job on it.
        /// </summary>
        void ChoosePrinterAndPrint()
        {
            if (JobManager.SelectedJobInfo == null) return;
            using (PrintDialog dialog = new PrintDialog { UseEXDialog = true })
            {
                if (RalreVexSettings.Instance.CurrentPrinterName != "")
                    dialog.PrinterSettings.PrinterName = RalreVexSettings.Instance.CurrentPrinterName;
                if (dialog.ShowDialog(this) != DialogResult.OK) return;
                RalreVexSettings.Instance.CurrentPrinterName = dialog.PrinterSettings.PrinterName;
            }
            PrintSelectedJob();
        }

        /// <summary>
        /// Prints the selected job's pages that are not deleted on the printer last chosen (else the default one):
        /// each page over the chosen letterhead form, with the chosen stationery on the pages it applies to; then
        /// the statistics count the job's pages and the pages printed.
        /// </summary>
        public void PrintSelectedJob()
        {
            JobInfo job = JobManager.SelectedJobInfo;
            if (job == null || job.NonDeletedJobPageCount == 0) return;
            List<JobPage> pages = job.NonDeletedJobPages;
            FormModel form = formManager.CurrentFormModel;
            // The letterhead form is read once for the whole job.
            Image formImage = form != null ? formManager.GetFormImage(form) : null;
            int index = 0;
            using (PrintDocument document = new PrintDocument { DocumentName = job.documentTitle })
            {
                if (RalreVexSettings.Instance.CurrentPrinterName != "")
                    document.PrinterSettings.PrinterName = RalreVexSettings.Instance.CurrentPrinterName;
                document.DefaultPageSettings.Landscape = job.isLandscape;
                stationeryDocument.IsPrint = true;
                document.PrintPage += (s, e) =>
                {
                    // The page's hundredths of an inch as points scaled by 0.72: the same on Windows, and under Mono
                    // text then lands where shapes do (in the page's own unit it is placed as if in points). Mono
                    // hands each page the Graphics of the page before, so the scale is set, not added.
                    e.Graphics.PageUnit = GraphicsUnit.Point;
                    e.Graphics.ResetTransform();
                    e.Graphics.ScaleTransform(0.72f, 0.72f);
                    if (formImage != null && (index == 0 || !form.FirstPageOnly))
                        e.Graphics.DrawImage(formImage, e.PageBounds);
                    e.Graphics.DrawImage(EMFManager.FromFile(pages[index].FileName), e.PageBounds);
                    DrawStationery(e.Graphics, e.MarginBounds, job.documentTitle, index, pages.Count, document.PrinterSettings.PrinterName);
                    e.HasMorePages = ++index < pages.Count;
                };
                document.Print();
            }
            Statistics.Statistics.Instance.NewlyPrintedJob(job.JobPageCount, pages.Count);
        }

        /// <summary>
        /// Draws the chosen stationery on the printed page at index (from 0): from page StartOnSheet on, on that page
        /// alone for "first page/sheet only" (ApplyTo 0 and 2), else on each page; its page numbers begin at
        /// StartSheetNumber.
        /// </summary>
        void DrawStationery(Graphics g, Rectangle bounds, string jobName, int index, int pageCount, string printerName)
        {
            int page = index + 1;
            if (stationeryDocument.CurrentIndex == -1 || page < stationeryDocument.StartOnSheet) return;
            if (stationeryDocument.ApplyTo % 2 == 0 && page != stationeryDocument.StartOnSheet) return;
            StationeryModel model = (StationeryModel)stationeryDocument.sm.stationeryForms[stationeryDocument.CurrentIndex];
            int number = stationeryDocument.StartSheetNumber + index;
            stationeryDocument.DrawWatermark(g, StationeryControl.ComputeReallyText(model.Watermark, printerName, jobName, number, pageCount), bounds);
            stationeryDocument.DrawHeader(g, StationeryControl.ComputeReallyText(model.Header, printerName, jobName, number, pageCount), bounds);
            stationeryDocument.DrawFooter(g, StationeryControl.ComputeReallyText(model.Footer, printerName, jobName, number, pageCount), bounds);
        }

        /// <summary>
        /// Saves all jobs into a .clpr archive chosen in a save dialog (the last one saved or opened is offered).
        /// </summary>
        void SaveJobs()
        {
            if (!JobManager.HasJobs) return;
            using (SaveFileDialog dialog = new SaveFileDialog { Filter = "RalreVex (*.clpr)|*.clpr", DefaultExt = "clpr", FileName = JobManager.LastSavePath })
                if (dialog.ShowDialog(this) == DialogResult.OK)
                    JobManager.SaveJobsToZip(dialog.FileName);
        }

        /// <summary>
        /// True while the test period runs or the program is registered; else shows the upgrade window.
        /// </summary>
        bool ProfessionalFunctionsUsable()
        {
            if (ProgramManager.IsRegistered() || ProgramManager.ProgramIsInstalledFor(RalreVexSettings.Instance.SettingsKeeper) <= Constants.testVersionTimeSpan)
                return true;
            using (UpgradeForm form = new UpgradeForm(true))
                form.ShowDialog(this);
            return false;
        }

        void JobManager_newJobsFound(List<JobInfo> jobInfoList)
        {
            JobManager.AddJobs(jobInfoList);
        }

        void JobManager_actualised(object sender, EventArgs e)
        {
            if (InvokeRequired)
            {
                BeginInvoke(new EventHandler(JobManager_actualised), sender, e);
                return;
            }
            jobList.UpdateJobInfoData(JobManager.JobList);
            jobList.ShowList();
            UpdateJob();
        }

        void jobList_jobPageActivated(int jobIndex, int page)
        {
            JobManager.SelectedJobInfo = JobManager.JobList[jobIndex];
            formManager.SetCurrentForm(-1);
            tabs.SelectedTabPage = tabPreview;
            UpdateJob();
        }

        /// <summary>
        /// Makes the stationery at index the one edited; the editor is made anew for it and loads its header.
        /// </summary>
        void SelectStationery(int index)
        {
            stationeryDocument.CurrentIndex = index;
            if (index == -1) return;
            StationeryModel model = (StationeryModel)stationeryDocument.sm.stationeryForms[index];
            stationeryDocument.HeaderFont = new Font(model.HeaderFamily, model.HeaderSize, ToFontStyle(model.HeaderStyle), GraphicsUnit.Pixel);
            stationeryDocument.WatermarkFont = new Font(model.WatermarkFamily, model.WatermarkSize, ToFontStyle(model.WatermarkStyle), GraphicsUnit.Pixel);
            stationeryDocument.FooterFont = new Font(model.FooterFamily, model.FooterSize, ToFontStyle(model.FooterStyle), GraphicsUnit.Pixel);
            stationeryDocument.ApplyTo = model.ApplyTo;
            stationeryDocument.StartOnSheet = model.StartOn;
            stationeryDocument.StartSheetNumber = model.StartNumberAt;

            if (stationeryControl != null)
                stationeryControl.Dispose();
            stationeryControl = new StationeryControl(stationeryDocument, this);
            stationeryControl.m_ctrlFamily = itemFamily;
            stationeryControl.m_ctrlStyle = itemStyle;
            stationeryControl.m_ctrlSize = itemSize;
            panelStationery.Controls.Add(stationeryControl);
            stationeryControl.UpdateSize(panelStationery.ClientSize.Width, panelStationery.ClientSize.Height);
            RadioGroup part = (RadioGroup)stationeryControl.Controls["RG_Stationery"];
            part.EditValue = null;
            part.EditValue = 0;

            comboApplyTo.SelectedIndex = model.ApplyTo;
            numStartOn.Value = Math.Max(1, model.StartOn);
            numStartNumberAt.Value = Math.Max(1, model.StartNumberAt);
        }

        /// <summary>
        /// Gives the part of the stationery being edited the font family, style ("Regular", "Italic", "Bold",
        /// "Bold Italic") or size entered in the bar; an entry that names none is left alone.
        /// </summary>
        void ApplyFont(BarItem item)
        {
            string text = Convert.ToString(((BarEditItem)item).EditValue);
            float size;
            if (stationeryDocument.CurrentIndex == -1)
                return;
            if (item == itemFamily && Array.Exists(FontFamily.Families, f => f.Name == text))
                stationeryControl.SetFontFamily(text);
            else if (item == itemStyle)
                stationeryControl.SetFontStyle(ToFontStyle(Array.IndexOf(new[] { "Regular", "Italic", "Bold", "Bold Italic" }, text)));
            else if (item == itemSize && float.TryParse(text, out size) && size > 0)
                stationeryControl.SetFontSize(size);
        }

        static FontStyle ToFontStyle(int style)
        {
            switch (style)
            {
                case 1: return FontStyle.Italic;
                case 2: return FontStyle.Bold;
                case 3: return FontStyle.Bold | FontStyle.Italic;
                default: return FontStyle.Regular;
            }
        }

        /// <summary>
        /// A new letterhead form from the first page of the selected job, named after the job.
        /// </summary>
        void AddFormFromSelectedJob()
        {
            JobInfo job = JobManager.SelectedJobInfo;
            if (job == null) return;
            string name = job.documentTitle;
            for (int n = 2; formManager.FormExists(name); n++)
                name = job.documentTitle + " (" + n + ")";
            formManager.AddForm(new FormModel { FormName = name, isLandscape = job.isLandscape }, job);
            ShowForms();
        }

        void ShowForms()
        {
            listForms.Items.Clear();
            listForms.Items.AddRange(formManager.FormList.ToArray());
        }
    }
}
