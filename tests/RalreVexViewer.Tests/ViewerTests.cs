using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using AbFlexTrans;
using AbSettingsKeeper;
using AbSettingsKeeper.Managers;
using DevExpress.XtraBars;
using DalsaBex.Controls.RemainingTime;
using DalsaBex.Forms;
using RalreVex.Environment;
using RalreVex.Environment.Configuration;
using RalreVex.Environment.Helper;
using RalreVex.JobList;
using RalreVex.Letterhead;
using Xunit;

namespace RalreVex.Tests
{
    /// <summary>
    /// The viewer RalreVex.exe (040) and the trial controls of 006.
    /// </summary>
    public class ViewerTests : IDisposable
    {
        private readonly string dir = Path.Combine(Path.GetTempPath(), "RalreVexViewerTests_" + Guid.NewGuid().ToString("N"));

        public ViewerTests()
        {
            Constants.PrintJobFolder = Path.Combine(dir, "jobs") + Path.DirectorySeparatorChar;
            Constants.FormFolder = Path.Combine(dir, "forms") + Path.DirectorySeparatorChar;
            Directory.CreateDirectory(Constants.PrintJobFolder);
            Directory.CreateDirectory(Constants.FormFolder);
        }

        public void Dispose()
        {
            Directory.Delete(dir, true);
        }

        /// <summary>
        /// A job whose pages are blank one-page EMFs in the print job folder (square, or as wide as given in 0.01 mm).
        /// </summary>
        private static JobInfo Job(string title, int pages, int width = 2645)
        {
            var data = new IniEmfData { documentTitle = title };
            for (int i = 0; i < pages; i++)
            {
                string name = title + i + ".emf";
                using (var w = new BinaryWriter(File.Create(Constants.PrintJobFolder + name)))
                    foreach (int v in new[] { 1, 108, 0, 0, 99, 99, 0, 0, width, 2645, 0x464D4520, 0x10000, 128, 2, 1, 0, 0, 0, 1024, 768, 320, 240, 0, 0, 0, 320000, 240000, 14, 20, 0, 16, 20 })
                        w.Write(v);
                data.jobPageList.Add(new JobPage { fileName = name, pageIndex = i });
            }
            return new JobInfo(data);
        }

        [Fact]
        public void StationeryTextGetsItsVariablesFilled()
        {
            string text = StationeryControl.ComputeReallyText("Page <page>/<totalPages> of <JobName> on <printer> by <user>", "Printer 1", "Letter", 2, 5);

            Assert.Equal("Page 2/5 of Letter on Printer 1 by " + System.Environment.UserName, text);
        }

        [Fact]
        public void StationeryEditorStoresTheFirstEditOfTheChosenPart()
        {
            Microsoft.Win32.Registry.CurrentUser.CreateSubKey(@"SOFTWARE\Obrotia\CPS").DeleteSubKeyTree("Stationery", false);
            StationeryDocument document = new StationeryDocument { CurrentIndex = 0 };
            using (RalreVexMainForm viewer = new RalreVexMainForm())
            using (StationeryControl editor = new StationeryControl(document, viewer))
            {
                editor.m_ctrlFamily = new BarEditItem();
                editor.m_ctrlStyle = new BarEditItem();
                editor.m_ctrlSize = new BarEditItem();
                ((DevExpress.XtraEditors.RadioGroup)editor.Controls["RG_Stationery"]).EditValue = 2;
                editor.Controls["TB_EditTextStationery"].Text = "Page <page>";
                // Header, then the watermark with the same text: the first edit of the watermark is stored too.
                ((DevExpress.XtraEditors.RadioGroup)editor.Controls["RG_Stationery"]).EditValue = 0;
                ((DevExpress.XtraEditors.RadioGroup)editor.Controls["RG_Stationery"]).EditValue = 1;
                editor.Controls["TB_EditTextStationery"].Text = "Draft";
            }

            Assert.Equal("Page <page>", ((StationeryModel)new StationeryManager().stationeryForms[0]).Footer);
            Assert.Equal("Draft", ((StationeryModel)new StationeryManager().stationeryForms[0]).Watermark);
        }

        [Fact]
        public void LetterheadFormMadeFromAJobsFirstPageIsStoredAndListed()
        {
            JobInfo job = Job("Invoice", 2);
            new FormManager().AddForm(new FormModel { FormName = "Invoice" }, job);

            FormManager reloaded = new FormManager();

            FormModel form = reloaded.GetForm("Invoice");
            Assert.Equal(new[] { "Invoice" }, reloaded.FormList.Select(f => f.FormName));
            Assert.Equal(File.ReadAllBytes(job.GetEmfNameByPage(0, false, IntPtr.Zero)), File.ReadAllBytes(form.FullFileName));

            // A form list that can't be read leaves the stored forms on disk.
            File.WriteAllText(Constants.FormFolder + "formlist.xml", "<ArrayOfFormModel><FormModel>");
            new FormManager();
            Assert.True(File.Exists(form.FullFileName));
        }

        [Fact]
        public void PreviewShowsEachPageOfTheSelectedLandscapeJobTurned()
        {
            JobInfo job = Job("Wide", 2, 1852);
            job.isLandscape = true;
            JobManager.SelectedJobInfo = job;
            string html = Path.Combine(dir, "preview.html");
            using (FormFactoryControl preview = new FormFactoryControl(new FormManager()))
            {
                preview.RepaintForm();
                All(preview).OfType<DevExpress.XtraPrinting.Control.PrintControl>().Single().PrintingSystem.ExportToHtml(html);
            }
            JobManager.SelectedJobInfo = null;

            // The pictures the preview shows: the portrait pages (60 x 86 pixels) turned.
            var pictures = System.Text.RegularExpressions.Regex.Matches(File.ReadAllText(html), "base64,([^\"]+)").Cast<System.Text.RegularExpressions.Match>()
                .Select(m => System.Drawing.Image.FromStream(new MemoryStream(Convert.FromBase64String(m.Groups[1].Value))).Size);
            Assert.Equal(new[] { new System.Drawing.Size(86, 60), new System.Drawing.Size(86, 60) }, pictures);
        }

        [Fact]
        public void StatisticsCountPrintedAndSavedPages()
        {
            Type type = typeof(StationeryControl).Assembly.GetType("RalreVex.Statistics.Statistics");
            object statistics = type.GetProperty("Instance").GetValue(null);
            Func<string, object[], object> call = (name, args) => type.GetMethod(name, args.Select(a => a.GetType()).ToArray()).Invoke(statistics, args);
            call("ResetData", new object[0]);

            call("NewlyPrintedJob", new object[] { 10, 4 });
            call("NewlyPrintedJob", new object[] { 3 });

            Assert.Equal(4, RalreVexSettings.Instance.PagesPrintedTotal);
            Assert.Equal(9, call("GetSavedPagesTotal", new object[0]));
            call("NewlyPrintedJob", new object[] { 0, 20 });
            Assert.Equal(0, call("GetSavedPagesTotal", new object[0]));
            call("ResetData", new object[0]);
        }

        [Fact]
        public void JobListShowsTheJobsOfJobManager()
        {
            JobManager.JobList = new List<JobInfo> { Job("First", 1), Job("Second", 3) };
            // A page without its file has no thumbnail; the others keep their own.
            File.Delete(JobManager.JobList[1].JobPages[0].FileName);
            using (JobList.JobList list = new JobList.JobList())
            {
                list.UpdateJobInfoData(JobManager.JobList);

                List<JobListItem> items = All(list).OfType<JobListItem>().ToList();
                Assert.Equal(new[] { "Second", "First" }, items.Select(i => i.JobInfo.documentTitle));
                Assert.Contains(All(items[0]), c => c.Text == "Pages: 3");
                Assert.Equal(new[] { 0, 1 }, All(items[0]).OfType<ListView>().Single().Items.Cast<ListViewItem>().Select(p => p.ImageIndex));
            }
        }

        private static IEnumerable<Control> All(Control parent)
        {
            foreach (Control c in parent.Controls)
            {
                yield return c;
                foreach (Control child in All(c))
                    yield return child;
            }
        }

        [Fact]
        public void RemainingTimeCountsFromTheStoredInstallDate()
        {
            SettingsKeeper keeper = new SettingsKeeper(ManagerType.XML, Path.Combine(dir, "settings.xml"));
            RemainingTime.Install(keeper, DateTime.Now.AddDays(-6.7));
            LanguageInfo language = new LanguageInfo();
            language.Entries["TorteTro.DalsaBex.Controls.RemainingTime.RemainingTimeControl.TestTimeStatus2"] = "{1} of {0} days left";

            using (RemainingTimeControl control = new RemainingTimeControl(TimeSpan.FromDays(30), keeper, language))
            {
                Assert.Equal(24, All(control).OfType<ProgressBar>().Single().Value);
                Assert.Contains(All(control), c => c.Text == "23 of 30 days left");
            }
            Assert.False(RemainingTime.InstallIfNeeded(keeper));
        }

        [Fact]
        public void TrialAndUpgradeDialogsShowTheTextsOfTheirLanguage()
        {
            SettingsKeeper keeper = new SettingsKeeper(ManagerType.XML, Path.Combine(dir, "settings.xml"));
            foreach (string[] expected in new[] { new[] { "en", "Unlock the 30-day full version", "No thanks" }, new[] { "de", "30-Tage-Vollversion freischalten", "Nein danke" } })
            {
                LanguageInfo language = new AbFlexTrans.AbFlexTrans().GetLanguage(expected[0], "", true);
                using (EnableTestPeriodForm trial = new EnableTestPeriodForm("29,95 €", "http://127.0.0.1/", language, keeper, "test"))
                using (UpgradeForm upgrade = new UpgradeForm(language, "29,95 €", "http://127.0.0.1/"))
                {
                    upgrade.AddRemainingTime(TimeSpan.FromDays(30), keeper);
                    upgrade.AddBenefits(new[] { "Benefit" });
                    List<Control> controls = new List<Control> { trial, upgrade }.Concat(All(trial)).Concat(All(upgrade)).ToList();

                    Assert.Equal(expected[1], trial.Text);
                    Assert.Contains(controls, c => c.Text == expected[2]);
                    // No text is a key that the language file lacks.
                    Assert.DoesNotContain(controls, c => c.Text.Contains("DalsaBex."));
                }
            }
        }

        [Fact]
        public void RalreVexExeBesideSendPrintJobTakesTheNewJobOfItsFolderIntoItsList()
        {
            // A job as SendPrintJob leaves it, without its place in the list yet, in the folder of the viewer's user.
            Constants.PrintJobFolder = Path.Combine(dir, "data", "RalreVex", "PrintJobs") + Path.DirectorySeparatorChar;
            Directory.CreateDirectory(Constants.PrintJobFolder);
            JobInfo job = Job("Letter", 1);
            job.index = -1;
            string cps = EnvironmentHelper.GetFullCPSFileName(EnvironmentHelper.GetNewCPSFileNameWithoutExt());
            SerializationHelper.Serialize(job, cps);

            string exe = Path.Combine(Path.GetDirectoryName(Assembly.Load("SendPrintJob").Location), "RalreVex.exe");
            var start = new ProcessStartInfo("mono", "\"" + exe + "\" SendPrintJob") { UseShellExecute = false };
            start.EnvironmentVariables["HOME"] = dir;
            start.EnvironmentVariables["XDG_DATA_HOME"] = Path.Combine(dir, "data");
            int index = -1;
            using (Process viewer = Process.Start(start))
            {
                // The viewer's list gives the job the first place and stores it with the job.
                for (int i = 0; i < 40 && index != 0 && !viewer.WaitForExit(500); i++)
                {
                    JobInfo stored = SerializationHelper.Deserialize(typeof(JobInfo), cps) as JobInfo;
                    index = stored == null ? index : stored.index;
                }
                bool ended = viewer.HasExited;
                if (!ended)
                    viewer.Kill();
                Assert.False(ended);
            }
            Assert.Equal(0, index);
        }
    }
}
