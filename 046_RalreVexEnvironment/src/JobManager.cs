/*
 * Static registry of print jobs: keeps the job list, the selected job and the last zip path. A
 * background thread polls PrintJobFolder every two seconds for .cps files, reads the new ones,
 * hooks each job's page-change callback and raises newJobsFound and actualised. The jobs it reads
 * are only returned; jobList grows through AddJobs, the JobList setter or zip loading. Jobs are
 * written back to their .cps files and can be packed into, or restored from, a zip archive of .cps
 * and EMF files. Most list operations take Constants.monitorMutex through MutexLock, and several
 * acquire it again while already holding it, for example ReadJobsFromFolder calling SaveJobs.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Threading;
using System.Diagnostics;
using ICSharpCode.SharpZipLib.Zip;
using RalreVex.Environment.Configuration;
using RalreVex.Environment.Helper;

namespace RalreVex.Environment
{
    public static class JobManager
    {
        #region Fields
        /// <summary>
        /// Receives only the jobs newly read in one poll.
        /// </summary>
        public delegate void NewJobsFoundDelegate(List<JobInfo> jobInfoList);
        private static NewJobsFoundDelegate newJobsFoundDelegate;
        private static EventHandler actualizedEventHandler;
        /// <summary>
        /// Cleared by DeleteJob when its FileName matches, and by DeleteAllJobs.
        /// </summary>
        private static JobInfo selectedJobInfo;
        /// <summary>
        /// After sorts its order follows each job's index field; DeleteJob renumbers the indexes to
        /// match positions.
        /// </summary>
        private static List<JobInfo> jobList;
        private static Thread monitorThread;
        /// <summary>
        /// Target of the parameterless SaveJobsToZip. It is set when a zip is opened or saved, or
        /// when a job opened from the shell is read, and it is cleared when the last job is
        /// deleted.
        /// </summary>
        private static string lastSavePath;
        #endregion

        #region Properties
        /// <summary>
        /// Same lock-free compare-and-swap subscription as JobInfo's event.
        /// </summary>
        public static event NewJobsFoundDelegate newJobsFound
        {
            add
            {
                NewJobsFoundDelegate d = newJobsFoundDelegate;
                NewJobsFoundDelegate comparand;
                do
                {
                    comparand = d;
                    NewJobsFoundDelegate newValue = (NewJobsFoundDelegate)Delegate.Combine(comparand, value);
                    d = System.Threading.Interlocked.CompareExchange<NewJobsFoundDelegate>(ref newJobsFoundDelegate, newValue, comparand);
                }
                while (d != comparand);
            }
            remove
            {
                NewJobsFoundDelegate d = newJobsFoundDelegate;
                NewJobsFoundDelegate comparand;
                do
                {
                    comparand = d;
                    NewJobsFoundDelegate newValue = (NewJobsFoundDelegate)Delegate.Remove(comparand, value);
                    d = System.Threading.Interlocked.CompareExchange<NewJobsFoundDelegate>(ref newJobsFoundDelegate, newValue, comparand);
                }
                while (d != comparand);
            }
        }

        /// <summary>
        /// Raised after polls that found jobs, and after deletes, moves and page changes; those
        /// call sites invoke it without a null check.
        /// </summary>
        public static event EventHandler actualised
        {
            add
            {
                EventHandler d = actualizedEventHandler;
                EventHandler comparand;
                do
                {
                    comparand = d;
                    EventHandler newValue = (EventHandler)Delegate.Combine(comparand, value);
                    d = System.Threading.Interlocked.CompareExchange<EventHandler>(ref actualizedEventHandler, newValue, comparand);
                }
                while (d != comparand);
            }
            remove
            {
                EventHandler d = actualizedEventHandler;
                EventHandler comparand;
                do
                {
                    comparand = d;
                    EventHandler newValue = (EventHandler)Delegate.Remove(comparand, value);
                    d = System.Threading.Interlocked.CompareExchange<EventHandler>(ref actualizedEventHandler, newValue, comparand);
                }
                while (d != comparand);
            }
        }
        public static string LastSavePath
        {
            get { return lastSavePath; }
        }
        public static bool HasSavePath
        {
            get
            {
                if (!String.IsNullOrEmpty(lastSavePath))
                    return true;
                else
                    return false;
            }
        }
        public static List<JobInfo> JobList
        {
            get { return jobList; }
            set { jobList = value; }
        }
        /// <summary>
        /// Reads the list without taking the mutex.
        /// </summary>
        public static int JobCount
        {
            get { return jobList.Count; }
        }
        public static bool HasJobs
        {
            get
            {
                if (jobList.Count > 0)
                    return true;
                else
                    return false;
            }
        }
        public static JobInfo SelectedJobInfo
        {
            get { return selectedJobInfo; }
            set { selectedJobInfo = value; }
        }
        #endregion

        #region Constructor
        /// <summary>
        /// Creates the list before any member is used, so JobCount and HasJobs do not see null
        /// unless the JobList setter assigns it.
        /// </summary>
        static JobManager()
        {
            jobList = new List<JobInfo>();
            selectedJobInfo = null;
        }
        #endregion

        /// <summary>
        /// Checks if the given jobfile already exists in the joblist. Watch out that this
        /// method doesn't use a mutex to access the joblist, thus it should only be used inside the code
        /// that already uses a mutex.
        /// </summary>
        private static bool JobExists(string fileName)
        {
            // Exact string comparison against FileName, which ReadJobsFromFolder sets to the path
            // returned by Directory.GetFiles, so the same file found on a later poll matches.
            foreach (JobInfo jobInfo in jobList)
            {
                if (jobInfo.FileName == fileName)
                    return true;
            }
            return false;
        }

        #region Methods
        public static List<JobInfo> ReadJobsFromFolder()
        {
            List<JobInfo> retValue = new List<JobInfo>();
            int count = 0;
            bool jobsDeleted = false;

            using (MutexLock mutex = new MutexLock(Constants.monitorMutex))
            {
                // Each path found here also becomes the job's FileName, so JobExists recognises it
                // on later polls.
                foreach (String cpsFileName in Directory.GetFiles(Constants.PrintJobFolder, "*.cps"))
                {
                    // Don't read jobs that are already in the joblist.
                    if (JobExists(cpsFileName))
                        continue;


                    // A null result skips the file, and it is tried again on the next poll.
                    object obj = SerializationHelper.Deserialize(typeof(JobInfo), cpsFileName);
                    if (obj != null)
                    {
                        JobInfo job = (JobInfo)obj;

                        // The first job opened from the shell in a batch clears every existing job
                        // and its files; jobsDeleted stops later such jobs in the same batch from
                        // doing it again. Saving is then disabled in the settings and the zip path
                        // is taken over.
                        if (job.ZippedJobOpenedFromShell)
                        {
                            if (!jobsDeleted && HasJobs)
                            {
                                jobsDeleted = true;
                                DeleteAllJobs();
                            }
                            lastSavePath = job.zipFileName;
                            RalreVexSettings.Instance.SaveAllowed = false;
                            job.zipFileName = null;
                        }

                        if (job.index == -1)
                        {
                            // Example: 3 jobs already in the list and this is the third new job in
                            // the poll (count 2), so its index becomes 5.
                            job.index = JobCount + count; //We are adding to the end of the list
                        }
                        job.FileName = cpsFileName;
                        // Combines the manager's handler into the job's delegate, so page changes
                        // raise actualised and save every job.
                        job.JobPageMovedProperty += new JobInfo.JobPageMoved(jobInfo_jobPageMoved);
                        retValue.Add(job);
                        ++count;
                    }
                }

                // Writes back every job already in jobList; the jobs read in this call are only in
                // retValue at this point.
                SaveJobs();
            }

            return retValue;
        }
        public static void SaveJobs()
        {
            using (MutexLock mutex = new MutexLock(Constants.monitorMutex))
            {
                foreach (JobInfo jobInfo in jobList)
                {
                    SerializationHelper.Serialize(jobInfo, jobInfo.FileName);
                }
            }
        }
        /// <summary>
        /// Notifies listeners first, then saves; because actualised is invoked directly it needs at
        /// least one subscriber.
        /// </summary>
        private static void jobInfo_jobPageMoved()
        {
            actualizedEventHandler(null, EventArgs.Empty);
            SaveJobs();
        }



        #region Listener

        /// <summary>
        /// Runs until the thread is aborted by StopListeningForPrintJobs; the events fire only when
        /// a poll found new jobs.
        /// </summary>
        private static void MonitorSpoolFolder(object workObject)
        {
            while (true)
            {
                List<JobInfo> jobInfoList = ReadJobsFromFolder();
                if (jobInfoList.Count > 0)
                {
                    if (newJobsFoundDelegate != null)
                        newJobsFoundDelegate(jobInfoList);
                    actualizedEventHandler(null, EventArgs.Empty);
                }
                Thread.Sleep(2000);
            }
        }
        public static void StartMonitoringSpoolFolder()
        {
            // The thread is created as a foreground thread by default, so it keeps the process
            // alive until it is stopped.
            monitorThread = new Thread(new ParameterizedThreadStart(MonitorSpoolFolder));
            monitorThread.Start();
        }
        public static void StopListeningForPrintJobs()
        {
            if (monitorThread != null)
                monitorThread.Abort();
        }
        #endregion

        #region Delete
        /// <summary>
        /// The index is a position in jobList; GetJobByIndex throws for a position outside the
        /// list.
        /// </summary>
        public static void DeleteJob(int indexJob)
        {
            JobInfo deletableJob = GetJobByIndex(indexJob);
            DeleteJob(deletableJob);
        }
        public static void DeleteJob(JobInfo deletableJob)
        {
            using (MutexLock mutex = new MutexLock(Constants.monitorMutex))
            {

                // Selection is compared by FileName, not by reference.
                if (SelectedJobInfo != null
                && SelectedJobInfo.FileName == deletableJob.FileName)
                    SelectedJobInfo = null;

                // Files are removed before the list entry, all while the mutex is held.
                RemoveJobFiles(deletableJob);

                jobList.Remove(deletableJob);

                // An empty list forgets the zip path, so a later parameterless save returns false.
                if (jobList.Count <= 0)
                    lastSavePath = null;

                // Example: after removing the job with index 1 from indexes [0,1,2,3], the rest
                // [0,2,3] become [0,1,2], so index again equals position.
                RebuildJobIndexes();
                actualizedEventHandler(null, EventArgs.Empty);
            }
        }

        private static void RebuildJobIndexes()
        {
            int i = 0;
            foreach (JobInfo job in jobList)
                job.index = i++;
        }

        private static void RemoveJobFiles(JobInfo deletableJob)
        {
            // For each page, the name is built once with the flag false and once with true; each
            // time the handle is closed before File.Delete, and a failure is logged while the loop
            // goes on.
            for (int i = 0; i < deletableJob.JobPageCount; ++i)
            {
                try
                {
                    EMFManager.CloseHandle(deletableJob.GetEmfNameByPage(i, false,IntPtr.Zero));
                    File.Delete(deletableJob.GetEmfNameByPage(i, false, IntPtr.Zero));
                }
                catch (Exception e)
                {
                    Logger.LogError("RalreVex.Environment.JobManager.DeleteJob()",
                        "Couldn´t delete EMF file" + deletableJob.GetEmfNameByPage(i, false, IntPtr.Zero),
                        e.StackTrace);
                }
                try
                {
                    EMFManager.CloseHandle(deletableJob.GetEmfNameByPage(i, true, IntPtr.Zero));
                    File.Delete(deletableJob.GetEmfNameByPage(i, true, IntPtr.Zero));
                }
                catch (Exception e)
                {
                    Logger.LogError("RalreVex.Environment.JobManager.DeleteJob()",
                        "Couldn´t delete EMF file" + deletableJob.GetEmfNameByPage(i, true, IntPtr.Zero),
                        e.StackTrace);
                }
            }
            // A failure to delete the .cps file is ignored.
            try
            {
                File.Delete(deletableJob.FileName);
            }
            catch
            {
            }

        }


        #endregion

        public static JobInfo GetJobByIndex(int index)
        {
            JobInfo returnValue = jobList[index];
            return returnValue;
        }


        /// <summary>
        /// Gives back the jobInfo by given fileName (quick parsing).
        /// Also sets this as actual Job
        /// </summary>
        public static JobInfo SetSelectedJobInfoByFileName(String strFileName)
        {
            // Linear scan with an exact match; when nothing matches, null is returned and
            // SelectedJobInfo keeps its old value.
            for (int i = 0; i < JobCount; i++)
            {
                if (strFileName == GetJobByIndex(i).FileName)
                {
                    SelectedJobInfo = GetJobByIndex(i);
                    return SelectedJobInfo;
                }
            }
            return null;
        }
        public static void MoveJob(int newIndex, int oldIndex)
        {
            using (MutexLock mutex = new MutexLock(Constants.monitorMutex))
            {
                if (jobList.Count <= oldIndex || jobList.Count <= newIndex)
                {
                    return;
                }
                if (newIndex < 0)
                {
                    return;
                }
                // Swaps the two jobs' index values and re-sorts, so this is a swap and not a
                // shift. Example: with indexes equal to positions [A,B,C,D], MoveJob(3,1) gives
                // A,D,C,B.
                jobList[oldIndex].index = newIndex;
                jobList[newIndex].index = oldIndex;
                jobList.Sort(new JobInfoComparer());
                SaveJobs();
                actualizedEventHandler(null, EventArgs.Empty);
            }
        }

        public static bool OpenJobsFromZip(string fileName)
        {
            // The path is recorded and every current job and its files are removed before reading.
            // If reading fails, the list stays empty, the path stays set, and false is returned.
            lastSavePath = fileName;
            DeleteAllJobs();
            List<JobInfo> returnValue;
            try
            {
                using (MutexLock mutex = new MutexLock(Constants.monitorMutex))
                {
                    returnValue = GetJobListFromZipFile(fileName);
                    jobList = returnValue;
                    SaveJobs();
                }
            }
            catch (ZipException ex)
            {
                Logger.LogError(
                    "RalreVex.Environment.JobManager.OpenJobsFromZip()",
                    ex.Message,
                    ex.StackTrace);
                return false;
            }
            catch (Exception ex)
            {
                Logger.LogError(
                    "RalreVex.Environment.JobManager.OpenJobsFromZip()",
                    ex.Message,
                    ex.StackTrace);
                return false;
            }
            return true;
        }
        /// <summary>
        /// Two passes over the archive. The first extracts each .cps entry under a new unique name
        /// and deserializes it. The second extracts the EMF entries, renaming any that would
        /// overwrite an existing file, and then points the matching pages at the names actually
        /// written.
        /// </summary>
        public static List<JobInfo> GetJobListFromZipFile(string fileName)
        {
            List<JobInfo> returnValue = new List<JobInfo>();
            using (MutexLock mutex = new MutexLock(Constants.monitorMutex))
            {
                using (ZipInputStream s = new ZipInputStream(File.OpenRead(fileName)))
                {
                    ZipEntry theEntry;
                    while ((theEntry = s.GetNextEntry()) != null)
                    {
                        string extension = Path.GetExtension(theEntry.Name);
                        if (extension == ".cps")
                        {
                            // Every extracted job gets a fresh .cps name, whatever its name was
                            // inside the archive.
                            string fullFileName = EnvironmentHelper.GetFullCPSFileName(EnvironmentHelper.GetNewCPSFileNameWithoutExt());
                            WriteZipEntryToFile(s, fullFileName);
                            object obj = SerializationHelper.Deserialize(typeof(JobInfo), fullFileName);
                            JobInfo job = (JobInfo)obj;
                            job.FileName = fullFileName;
                            returnValue.Add(job);

                        }
                    }
                }

                using (ZipInputStream s2 = new ZipInputStream(File.OpenRead(fileName)))
                {
                    List<ZipReadStruct> toChangeJobList = new List<ZipReadStruct>();

                    Dictionary<string, ZipReadStruct> zipDict = new Dictionary<string, ZipReadStruct>();
                    foreach (var job in returnValue)
                    {
                        foreach (var jobPage in job.JobPages)
                        {
                            // Keyed by page file name without directory; Dictionary.Add throws
                            // ArgumentException if two pages use the same file name.
                            zipDict.Add(Path.GetFileName(jobPage.fileName), new ZipReadStruct(job.index, jobPage.pageIndex, String.Empty));
                        }
                    }
                    ZipEntry theEntry;
                    while ((theEntry = s2.GetNextEntry()) != null)
                    {

                        string name = theEntry.Name;
                        // The EMF extension check ignores case, unlike the exact ".cps" check in
                        // the first pass.
                        if (Path.GetExtension(name).ToUpper() != ".EMF")
                            continue;

                        // generate a new unique name for the emf-file to read
                        if (File.Exists(Path.Combine(Constants.PrintJobFolder, theEntry.Name)))
                            name = EnvironmentHelper.GetNewEMFFileName();

                        // The lookup uses the full entry name, so an EMF entry whose name is not a
                        // page's bare file name throws KeyNotFoundException.
                        toChangeJobList.Add(new ZipReadStruct(zipDict[theEntry.Name].jobIndex, zipDict[theEntry.Name].jobPageIndex, name));
                        string strFullFileName = Path.Combine(Constants.PrintJobFolder, name);
                        WriteZipEntryToFile(s2, strFullFileName);

                    }
                    foreach (ZipReadStruct zipReadStruct in toChangeJobList)
                    {
                        // Uses each job's stored index as a position in returnValue and pageIndex
                        // as a position in JobPages, so both must match their order as archived.
                        returnValue[zipReadStruct.jobIndex].JobPages[zipReadStruct.jobPageIndex].fileName = zipReadStruct.newFileName;
                    }
                    // Makes the extracted jobs the current list and writes them back to their new
                    // .cps files.
                    JobList = returnValue;
                    SaveJobs();
                }
            }
            return returnValue;
        }

        /// <summary>
        /// Copies the current entry in 2048-byte chunks until Read returns 0 at the entry's end.
        /// </summary>
        private static void WriteZipEntryToFile(ZipInputStream zipInputStream, string fileName)
        {
            using (FileStream streamWriter = File.Create(fileName))
            {
                int size = 2048;
                byte[] data = new byte[2048];
                while (true)
                {
                    size = zipInputStream.Read(data, 0, data.Length);
                    if (size > 0)
                        streamWriter.Write(data, 0, size);
                    else
                        break;
                }
            }
        }

        /// <summary>
        /// Records which page of which job needs its EMF file name replaced after extraction.
        /// </summary>
        private struct ZipReadStruct
        {
            public int jobIndex;
            public int jobPageIndex;
            public string newFileName;
            public ZipReadStruct(int jobIndex, int jobPageIndex, string newFileName)
            {
                this.jobIndex = jobIndex;
                this.jobPageIndex = jobPageIndex;
                this.newFileName = newFileName;
            }
        }

        public static bool SaveJobsToZip(String fileName)
        {
            // A null name falls back to the last path; the path is stored even if the save below
            // fails.
            if (fileName == null && HasSavePath)
                fileName = lastSavePath;
            lastSavePath = fileName;
            // An existing archive is deleted first, and false is returned if that fails.
            if (File.Exists(fileName))
            {
                try
                {
                    File.Delete(fileName);
                }
                catch
                {
                    return false;
                }
            }
            try
            {
                using (MutexLock mutex = new MutexLock(Constants.monitorMutex))
                {
                    using (ZipOutputStream zipOutputStream = new ZipOutputStream(File.Create(fileName)))
                    {
                        zipOutputStream.SetLevel(5);
                        // Iterates over a copy so that changes to jobList during the write do not
                        // affect the loop.
                        List<JobInfo> jobs = new List<JobInfo>(JobList);
                        int i = 0;
                        foreach (JobInfo jobInfo in jobs)
                        {
                            // Each job's .cps entry is followed by its page EMF entries, named by
                            // EnvironmentHelper.GetFileName.
                            AddFileToZipStream(zipOutputStream, jobInfo.FileName);
                            WriteFileToZipStream(zipOutputStream, jobInfo.FileName);
                            foreach (JobPage jobPage in jobInfo.JobPages)
                            {
                                AddFileToZipStream(zipOutputStream, jobPage.FileName);
                                WriteFileToZipStream(zipOutputStream, jobPage.FileName);
                            }
                            // Integer arithmetic: with 4 jobs 100/4 is 25, so progress reports 0,
                            // 25, 50 and 75.
                            GUI.WaitForm.ChangeProgressTo(100 / JobCount * i);
                            i++;
                        }

                        zipOutputStream.Finish();
                        zipOutputStream.Close();
                    }
                }
            }
            catch (Exception ex)
            {
                Logger.LogError(
                    "RalreVex.Environment.JobManager.SaveJobsToZip()",
                    ex.Message,
                    ex.StackTrace);
                return false;
            }
            return true;
        }
        /// <summary>
        /// Returns false without writing anything when no path has been recorded.
        /// </summary>
        public static bool SaveJobsToZip()
        {
            if (!String.IsNullOrEmpty(lastSavePath))
            {
                return SaveJobsToZip(lastSavePath);
            }
            return false;
        }

        /// <summary>
        /// Opens a new zip entry stamped with the current time; WriteFileToZipStream must follow to
        /// fill it.
        /// </summary>
        private static void AddFileToZipStream(ZipOutputStream s, string fileName)
        {
            ZipEntry entry = new ZipEntry(EnvironmentHelper.GetFileName(fileName));
            entry.DateTime = DateTime.Now;
            s.PutNextEntry(entry);
        }
        /// <summary>
        /// The do-while ends with one zero-length write at end of file, which adds no data.
        /// </summary>
        private static void WriteFileToZipStream(ZipOutputStream s, string fileName)
        {
            byte[] buffer = new byte[4096];
            using (FileStream filestream = File.OpenRead(fileName))
            {
                int read;
                do
                {
                    read = filestream.Read(buffer, 0, buffer.Length);
                    s.Write(buffer, 0, read);
                } while (read > 0);
            }
        }
        /// <summary>
        /// Appends and then orders by index; List.Sort is not stable, so jobs with equal indexes
        /// can come out in any order.
        /// </summary>
        public static void AddJobs(List<JobInfo> jobInfoList)
        {
            using (MutexLock mutex = new MutexLock(Constants.monitorMutex))
            {
                JobManager.jobList.AddRange(jobInfoList);
                JobManager.jobList.Sort(new JobInfoComparer());
            }
        }

        /// <summary>
        /// Removes every job's files before clearing the list; lastSavePath is left unchanged.
        /// </summary>
        public static void DeleteAllJobs()
        {
            using (MutexLock mutex = new MutexLock(Constants.monitorMutex))
            {
                SelectedJobInfo = null;
                foreach (JobInfo jobInfo in jobList)
                {
                    RemoveJobFiles(jobInfo);
                }
                jobList.Clear();
            }
        }
        /// <summary>
        /// Ascending by index, using subtraction as the comparison result.
        /// </summary>
        class JobInfoComparer : IComparer<JobInfo>
        {
            public int Compare(JobInfo x, JobInfo y)
            {
                return x.index - y.index;
            }
        }
        #endregion
    }
}
