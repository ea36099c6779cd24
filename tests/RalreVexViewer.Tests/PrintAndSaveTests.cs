using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using DevExpress.XtraEditors;
using Microsoft.Win32;
using RalreVex.Environment;
using RalreVex.Environment.Configuration;
using RalreVex.Environment.Helper;
using RalreVex.Letterhead;
using Xunit;

// The viewer's tests share JobManager, the job folders and the stationery in the registry.
[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace RalreVex.Tests
{
    /// <summary>
    /// The viewer's print and save: the jobs go to the printer (the default one, cups-pdf's PDF printer here) and into
    /// a .clpr archive that SendPrintJob opens.
    /// </summary>
    public class PrintAndSaveTests : IDisposable
    {
        private readonly string dir = Path.Combine(Path.GetTempPath(), "RalreVexPrintAndSaveTests_" + Guid.NewGuid().ToString("N"));

        public PrintAndSaveTests()
        {
            Constants.PrintJobFolder = Path.Combine(dir, "jobs") + Path.DirectorySeparatorChar;
            Constants.FormFolder = Path.Combine(dir, "forms") + Path.DirectorySeparatorChar;
            Directory.CreateDirectory(Constants.PrintJobFolder);
            Directory.CreateDirectory(Constants.FormFolder);
            JobManager.JobList = new List<JobInfo>();
        }

        public void Dispose()
        {
            JobManager.SelectedJobInfo = null;
            Directory.Delete(dir, true);
        }

        /// <summary>
        /// A job of blank one-page EMFs in the print job folder, stored as its .cps there.
        /// </summary>
        private static JobInfo Job(string title, int pages)
        {
            var data = new IniEmfData { documentTitle = title };
            for (int i = 0; i < pages; i++)
            {
                string name = EnvironmentHelper.GetNewEMFFileName();
                using (var w = new BinaryWriter(File.Create(Constants.PrintJobFolder + name)))
                    foreach (int v in new[] { 1, 108, 0, 0, 99 + i, 99, 0, 0, 2645, 2645, 0x464D4520, 0x10000, 128, 2, 1, 0, 0, 0, 1024, 768, 320, 240, 0, 0, 0, 320000, 240000, 14, 20, 0, 16, 20 })
                        w.Write(v);
                data.jobPageList.Add(new JobPage { fileName = name, pageIndex = i });
            }
            JobInfo job = new JobInfo(data) { index = -1 };
            SerializationHelper.Serialize(job, EnvironmentHelper.GetFullCPSFileName(EnvironmentHelper.GetNewCPSFileNameWithoutExt()));
            return job;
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
        public void PrintGivesThePagesNotDeletedWithTheStationeryTextsAndCountsThem()
        {
            Registry.CurrentUser.CreateSubKey(@"SOFTWARE\Obrotia\CPS").DeleteSubKeyTree("Stationery", false);
            StationeryManager stationery = new StationeryManager();
            StationeryModel model = (StationeryModel)stationery.stationeryForms[0];
            model.Header = "Page <page>/<totalPages>";
            model.Footer = "Job <jobname>";
            stationery.AddStationery(model.StationeryName, model);
            JobInfo job = Job("Letter", 3);
            job.deletePage(1);
            new FormManager().AddForm(new FormModel { FormName = "Letterhead" }, job);
            JobManager.SelectedJobInfo = job;
            RalreVexSettings.Instance.CurrentPrinterName = "";
            int toPrint = RalreVexSettings.Instance.PagesToPrintTotal, printed = RalreVexSettings.Instance.PagesPrintedTotal;
            string pdfFolder = Path.Combine(File.ReadAllLines("/etc/passwd").Select(l => l.Split(':')).First(f => f[0] == System.Environment.UserName)[5], "PDF");
            string[] before = Directory.Exists(pdfFolder) ? Directory.GetFiles(pdfFolder) : new string[0];

            using (RalreVexMainForm viewer = new RalreVexMainForm())
            {
                List<ListBoxControl> lists = All(viewer).OfType<ListBoxControl>().ToList();
                lists.Single(l => l.Items.Contains(model.StationeryName)).SelectedIndex = 0;
                lists.Single(l => l.Items.OfType<FormModel>().Any()).SelectedIndex = 0;
                viewer.PrintSelectedJob();
            }

            // The PDF printer's new file whose text names the job (other programs may print at the same time).
            string[] pages = new string[0];
            for (int i = 0; i < 60 && pages.Length < 2; i++)
            {
                Thread.Sleep(500);
                foreach (string pdf in Directory.Exists(pdfFolder) ? Directory.GetFiles(pdfFolder, "*.pdf").Except(before) : new string[0])
                {
                    Process pdftotext = Process.Start(new ProcessStartInfo("pdftotext", "\"" + pdf + "\" -") { UseShellExecute = false, RedirectStandardOutput = true, RedirectStandardError = true });
                    string[] text = pdftotext.StandardOutput.ReadToEnd().Split('\f').Where(p => p.Trim() != "").ToArray();
                    pdftotext.WaitForExit();
                    if (text.Any(p => p.Contains("Job Letter")))
                        pages = text;
                }
            }
            Assert.Equal(2, pages.Length);
            Assert.Contains("Page 1/2", pages[0]);
            Assert.Contains("Page 2/2", pages[1]);
            Assert.All(pages, p => Assert.Contains("Job Letter", p));
            Assert.Equal(toPrint + 3, RalreVexSettings.Instance.PagesToPrintTotal);
            Assert.Equal(printed + 2, RalreVexSettings.Instance.PagesPrintedTotal);
        }

        [Fact]
        public void SavedArchiveOpensThroughSendPrintJobIntoTheSameJobsOnce()
        {
            Job("Letter", 3);
            Job("Memo", 2);
            JobManager.AddJobs(JobManager.ReadJobsFromFolder());
            JobManager.JobList.Single(j => j.documentTitle == "Letter").JobPages[1].isDeleted = true;
            JobManager.SaveJobs();
            Func<List<JobInfo>, string[]> describe = jobs => jobs.OrderBy(j => j.index).SelectMany(j => j.JobPages.Select(p =>
                j.documentTitle + " " + p.isDeleted + " " + Convert.ToBase64String(File.ReadAllBytes(p.FileName)))).ToArray();
            string[] saved = describe(JobManager.JobList);
            string archive = Path.Combine(dir, "jobs.clpr");

            Assert.True(JobManager.SaveJobsToZip(archive));
            // SendPrintJob runs in a process of its own, whose job list starts empty.
            JobManager.JobList = new List<JobInfo>();
            Assert.True((bool)Assembly.Load("SendPrintJob").GetType("SendPrintJob.Program").GetMethod("OpenJobsFromZip").Invoke(null, new object[] { archive }));
            JobManager.JobList = new List<JobInfo>();
            List<JobInfo> opened = JobManager.ReadJobsFromFolder();

            Assert.Equal(2, Directory.GetFiles(Constants.PrintJobFolder, "*.cps").Length);
            Assert.Equal(saved, describe(opened));
        }

        [Fact]
        public void SavingWithAPageFileMissingFailsAndIsNotReportedAsSaved()
        {
            Job("Letter", 2);
            JobManager.AddJobs(JobManager.ReadJobsFromFolder());
            File.Delete(JobManager.JobList.Single().JobPages[1].FileName);

            Assert.False(JobManager.SaveJobsToZip(Path.Combine(dir, "jobs.clpr")));
            Assert.False(JobManager.SaveJobsToZip());
        }
    }
}
