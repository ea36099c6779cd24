using System;
using System.IO;
using System.Linq;
using System.Reflection;
using RalreVex.Environment;
using RalreVex.Environment.Configuration;
using RalreVex.Environment.Helper;
using Xunit;

namespace RalreVex.Tests
{
    /// <summary>
    /// 047 turning printer output into jobs, and 046's job list (one class: the job list is static).
    /// </summary>
    public class PrintJobTests : IDisposable
    {
        private static readonly Type SendPrintJob = Assembly.Load("SendPrintJob").GetType("SendPrintJob.Program");
        private readonly string dir = Path.Combine(Path.GetTempPath(), "RalreVexTests_" + Guid.NewGuid().ToString("N"));
        private int actualised;

        public PrintJobTests()
        {
            Constants.PrintJobFolder = Path.Combine(dir, "jobs") + Path.DirectorySeparatorChar;
            Directory.CreateDirectory(Constants.PrintJobFolder);
            JobManager.JobList.Clear();
            JobManager.actualised += OnActualised;
        }

        public void Dispose()
        {
            JobManager.actualised -= OnActualised;
            Directory.Delete(dir, true);
        }

        private void OnActualised(object sender, EventArgs e)
        {
            actualised++;
        }

        private static object Call(string method, params object[] args)
        {
            return SendPrintJob.GetMethod(method, BindingFlags.NonPublic | BindingFlags.Public | BindingFlags.Static).Invoke(null, args);
        }

        /// <summary>
        /// A blank one-page EMF (header and end records).
        /// </summary>
        private string Emf(string name)
        {
            string file = Path.Combine(dir, name);
            using (var w = new BinaryWriter(File.Create(file)))
                foreach (int v in new[] { 1, 108, 0, 0, 99, 99, 0, 0, 2645, 2645, 0x464D4520, 0x10000, 128, 2, 1, 0, 0, 0, 1024, 768, 320, 240, 0, 0, 0, 320000, 240000, 14, 20, 0, 16, 20 })
                    w.Write(v);
            return file;
        }

        /// <summary>
        /// Lets 047 make a job from a printer .ini naming the given pages.
        /// </summary>
        private string PrintDocument(string title, string info, params string[] pages)
        {
            string ini = Path.Combine(dir, title + ".ini");
            File.WriteAllText(ini, "[Info]\r\nDocumentName=" + title + "\r\n" + info + "[EMF]\r\nFileCount=" + pages.Length + "\r\n"
                + string.Concat(pages.Select((p, i) => "File" + i + "=" + p + "\r\n")));
            Call("CreateJobFromIniFile", ini);
            Assert.False(File.Exists(ini));
            return Directory.GetFiles(Constants.PrintJobFolder, "*.cps").Single(f => ((JobInfo)SerializationHelper.Deserialize(typeof(JobInfo), f)).documentTitle == title);
        }

        private static JobInfo Job(string title)
        {
            return JobManager.JobList.Single(j => j.documentTitle == title);
        }

        [Fact]
        public void IniWithEmfPagesBecomesAJobInThePrintJobFolder()
        {
            string a = Emf("a.emf"), b = Emf("b.emf");
            string cps = PrintDocument("Letter", "XResolution=300\r\nPageWidth_Mm=210\r\nPageHeight_Mm=297\r\nPageWidth_Pixel=2480\r\nPageHeight_Pixel=3508\r\nOrientation=1\r\n", a, b);

            var job = (JobInfo)SerializationHelper.Deserialize(typeof(JobInfo), cps);
            Assert.Equal(-1, job.index);
            Assert.Equal(300, job.Resolution);
            Assert.Equal(new System.Drawing.Size(210, 297), job.sizeInMM);
            Assert.Equal(new System.Drawing.Size(826, 1169), job.sizeOfPage);
            Assert.False(job.isLandscape);
            Assert.Equal(new[] { 0, 1 }, job.JobPages.Select(p => p.PageIndex));
            Assert.False(File.Exists(a) || File.Exists(b));
            Assert.True(job.JobPages.All(p => File.Exists(p.FileName)));
            Assert.Equal(96, job.JobPages[0].GetPreviewImage.Width);
        }

        [Fact]
        public void JobsReadInOneScanGetTheirOwnPlacesAndMoveAndDelete()
        {
            PrintDocument("One", "", Emf("a.emf"));
            PrintDocument("Two", "", Emf("b.emf"));
            JobManager.AddJobs(JobManager.ReadJobsFromFolder());
            Assert.Equal(new[] { 0, 1 }, JobManager.JobList.Select(j => j.index));

            string first = JobManager.JobList[0].documentTitle;
            JobManager.MoveJob(1, 0);
            Assert.Equal(first, JobManager.JobList[1].documentTitle);
            Assert.Equal(1, actualised);

            JobInfo one = Job("One");
            string page = one.JobPages[0].FileName;
            JobManager.DeleteJob(one.index);
            Assert.False(File.Exists(page) || File.Exists(one.FileName));
            Assert.Equal(0, Job("Two").index);
        }

        [Fact]
        public void MovingAJobWaitsWhileTheMonitorHoldsTheJobList()
        {
            PrintDocument("One", "", Emf("a.emf"));
            PrintDocument("Two", "", Emf("b.emf"));
            JobManager.AddJobs(JobManager.ReadJobsFromFolder());
            string[] order = JobManager.JobList.Select(j => j.documentTitle).ToArray();

            var held = new System.Threading.ManualResetEvent(false);
            var release = new System.Threading.ManualResetEvent(false);
            var monitor = new System.Threading.Thread(() => { using (new MutexLock(Constants.monitorMutex)) { held.Set(); release.WaitOne(); } });
            monitor.Start();
            held.WaitOne();
            var move = new System.Threading.Thread(() => JobManager.MoveJob(1, 0));
            move.Start();
            System.Threading.Thread.Sleep(300);
            Assert.Equal(order, JobManager.JobList.Select(j => j.documentTitle));
            release.Set();
            monitor.Join();
            move.Join();
            Assert.Equal(new[] { order[1], order[0] }, JobManager.JobList.Select(j => j.documentTitle));
        }

        [Fact]
        public void DeletedAndMovedPagesAreSavedWithTheJob()
        {
            PrintDocument("Pages", "", Emf("a.emf"), Emf("b.emf"), Emf("c.emf"));
            JobManager.AddJobs(JobManager.ReadJobsFromFolder());
            JobInfo job = Job("Pages");

            job.deletePage(0);
            Assert.Equal(2, job.GetNonDeletedJobPageIndexByNumber(1));
            job.MoveJobPage(0, 2);

            var saved = (JobInfo)SerializationHelper.Deserialize(typeof(JobInfo), job.FileName);
            Assert.Equal(new[] { 2, 0, 1 }, saved.JobPages.Select(p => p.PageIndex));
            Assert.True(saved.IsPageDeleted(1));
            Assert.Equal(2, saved.NonDeletedJobPageCount);
        }

        [Fact]
        public void CleaningKeepsOnlyPagesOfStoredJobs()
        {
            PrintDocument("Kept", "", Emf("a.emf"));
            string page = Directory.GetFiles(Constants.PrintJobFolder, "*.emf").Single();
            string noImg = Constants.PrintJobFolder + "NoImg" + Path.GetFileName(page);
            File.Copy(page, noImg);
            string stray = Constants.PrintJobFolder + "stray.emf";
            File.Copy(page, stray);

            Call("CleanPrintJobFolder");

            Assert.True(File.Exists(page) && File.Exists(noImg));
            Assert.False(File.Exists(stray));
        }
    }
}
