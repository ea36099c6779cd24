/*
 * Holds one print job as it is written to and read from XML: title, resolution, page size,
 * orientation and an ordered list of JobPage entries. Pages are soft-deleted through a flag, so
 * methods that use raw list positions sit beside methods that count only pages whose flag is
 * clear. Deleting, undeleting and moving pages call the single delegate in jobPageMovedHandler
 * afterwards. JobManager attaches its handler to that delegate through JobPageMovedProperty and
 * sets FileName after loading, because the path is kept out of the XML.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Threading;
using RalreVex.Environment.Helper;
using RalreVex.Environment.Configuration;

namespace RalreVex.Environment
{
    using System.Xml.Serialization;

    /// <summary>
    /// Tells XmlSerializer about the JobPage type it finds in jobPageList.
    /// </summary>
    [XmlInclude(typeof(JobPage))]
    public class JobInfo
    {
        #region Fields
        public delegate void JobPageMoved();

        /// <summary>
        /// Backing delegate for both the private event and JobPageMovedProperty; page-changing
        /// methods call it only when it is non-null.
        /// </summary>
        private JobPageMoved jobPageMovedHandler;
        /// <summary>
        /// Order key used when JobManager sorts its list; a value of -1 in a loaded file makes
        /// JobManager place the job at the end.
        /// </summary>
        public int index;
        /// <summary>
        /// Private and reachable only through an [XmlIgnore] property, so the .cps path is never
        /// written into the file itself.
        /// </summary>
        string fileName;
        public string documentTitle;
        public short resolution;
        public List<JobPage> jobPageList = new List<JobPage>();
        public Size sizeInMM;
        public Size sizeOfPage;
        public bool isLandscape;
        /// <summary>
        /// A non-null value marks a job opened from a zip; JobManager copies it into its save path
        /// and then clears it in memory.
        /// </summary>
        public string zipFileName;

        #endregion

        #region Events
        /// <summary>
        /// Lock-free add: re-reads the delegate and retries CompareExchange until no other thread
        /// swapped it between the read and the write, so concurrent subscriptions are not lost.
        /// </summary>
        private event JobPageMoved jobPageMoved
        {
            add
            {
                JobPageMoved d = jobPageMovedHandler;
                JobPageMoved comparand;
                do
                {
                    comparand = d;
                    JobPageMoved newValue = (JobPageMoved)Delegate.Combine(comparand, value);
                    d = System.Threading.Interlocked.CompareExchange<JobPageMoved>(ref jobPageMovedHandler, newValue, comparand);
                }
                while (d != comparand);
            }
            // Same retry loop as add, but removes the handler from the chain.
            remove
            {
                JobPageMoved d = jobPageMovedHandler;
                JobPageMoved comparand;
                do
                {
                    comparand = d;
                    JobPageMoved newValue = (JobPageMoved)Delegate.Remove(comparand, value);
                    d = System.Threading.Interlocked.CompareExchange<JobPageMoved>(ref jobPageMovedHandler, newValue, comparand);
                }
                while (d != comparand);
            }
        }
        #endregion

        #region Properties
        public bool ZippedJobOpenedFromShell
        {
            get
            {
                if (zipFileName != null)
                    return true;
                else
                    return false;

            }
        }
        [XmlIgnore]
        public string FileName
        {
            get
            {
                return fileName;
            }
            set
            {
                fileName = value;
            }
        }
        /// <summary>
        /// Gets or replaces the whole delegate chain in one assignment, without the retry loop the
        /// event accessors use.
        /// </summary>
        [XmlIgnore]
        public JobPageMoved JobPageMovedProperty
        {
            get
            {
                return jobPageMovedHandler;
            }
            set
            {
                jobPageMovedHandler = value;
            }
        }
        [XmlIgnore]
        public List<JobPage> JobPages
        {
            get { return jobPageList; }
        }
        /// <summary>
        /// Builds a new list on each call, so adding to or removing from it leaves jobPageList
        /// unchanged; the JobPage objects themselves are shared.
        /// </summary>
        [XmlIgnore]
        public List<JobPage> NonDeletedJobPages
        {
            get
            {
                List<JobPage> returnValue = new List<JobPage>();
                foreach (JobPage page in jobPageList)
                {
                    if (!page.isDeleted)
                    {
                        returnValue.Add(page);
                    }
                }
                return returnValue;
            }
        }
        [XmlIgnore]
        public string DocName
        {
            get { return documentTitle; }
        }
        [XmlIgnore]
        public int JobPageCount
        {
            get { return jobPageList.Count; }
        }
        /// <summary>
        /// Counts by scanning the whole list on each call.
        /// </summary>
        [XmlIgnore]
        public int NonDeletedJobPageCount
        {
            get
            {
                int returnValue = 0;
                foreach (JobPage page in jobPageList)
                {
                    if (!page.isDeleted)
                    {
                        returnValue++;
                    }
                }
                return returnValue;
            }
        }
        [XmlIgnore]
        public int Resolution
        {
            get { return resolution; }
        }
        #endregion

        #region Konstruktor
        private JobInfo() { }
        /// <summary>
        /// The page list is assigned by reference, so this job and the IniEmfData share one list;
        /// fileName stays null and index stays 0.
        /// </summary>
        public JobInfo(IniEmfData iniEmfData)
        {
            this.documentTitle = iniEmfData.documentTitle;
            this.resolution = iniEmfData.resolution;
            this.jobPageList = iniEmfData.jobPageList;
            this.sizeInMM = iniEmfData.sizeInMM;
            this.sizeOfPage = iniEmfData.sizeOfPage;
            this.isLandscape = iniEmfData.isLandscape;
        }

        public JobInfo(string strFileName)
        {
            this.fileName = strFileName;
        }
        #endregion

        #region Methods

        /// <summary>
        /// Returns JobPage of given pageNumber.
        /// </summary>        
        /// <returns>JobPage</returns>
        public JobPage GetJobPage(int pageNumber)
        {
            // Out-of-range numbers return null; a negative number passes this check and reaches
            // the list indexer, which throws.
            if (jobPageList.Count == 0 || jobPageList.Count <= pageNumber) return null;

            return jobPageList[pageNumber];
        }

        /// <summary>
        /// Returns the numerical index for a job page taking in account if the page is deleted. To avoid working with the delete flag.
        /// Ex.: If there are 3 pages in the list with 
        /// page1 (index 0, deleted = false)
        /// page2 (index 1, deleted = true)
        /// page3 (index 2, deleted = false)
        /// then GetNonDeletedJobPage(1) would return the index 2 because that is the 2. elem.
        /// </summary>
        /// <param name="index">0 .. NonDeletedJobPageCount - 1</param>
        /// <returns>The Index of the Page or -1 if the page could not be found.</returns>
        public int GetNonDeletedJobPageIndexByNumber(int index)
        {
            // Makes sure the loop below always finds its page; a request at or beyond the count
            // returns -1.
            if (NonDeletedJobPageCount == 0 || NonDeletedJobPageCount <= index) return -1;

            int pageCounter = 0;
            int reqPage = index;
            // We could use the jobPagelist.IndexOf but we expect the index is always from small to large
            // and we don't need to search through the list always from index 0 and also cause of deleted pages the index could be wrong.
            int internalIndex = 0;
            // Example: flags [deleted, kept, kept] and index 0: position 0 is skipped, position 1
            // matches counter 0 and breaks, so 1 is returned.
            for (; ; internalIndex++)
            {
                // Deleted pages are skipped before the comparison, so they never advance
                // pageCounter.
                if (jobPageList[internalIndex].isDeleted) continue;
                else if (pageCounter == reqPage) break; // found page
                ++pageCounter; // same as pageCounter += 1
            }
            return internalIndex;
        }

        public JobPage GetNonDeletedJobPageByNumber(int index)
        {
            int targetIndex = GetNonDeletedJobPageIndexByNumber(index);
            if (targetIndex == -1) return null;

            return jobPageList[targetIndex];
        }

        public void deletePageByNonDeletedIndex(int indexOfNonDeletedPages)
        {
            // Takes the n-th non-deleted page and passes its stored pageIndex to deletePage, which
            // uses it as a position in jobPageList; an n outside NonDeletedJobPages throws.
            this.deletePage(NonDeletedJobPages[indexOfNonDeletedPages].PageIndex);
        }

        public void deletePage(int indexPage)
        {
            // Only sets the flag: the page keeps its position and its file.
            jobPageList[indexPage].isDeleted = true;
            if (jobPageMovedHandler != null)
            {
                jobPageMovedHandler();
            }
        }

        /// <summary>
        /// Removes and re-inserts the page at the same position, so the order does not change; the
        /// handler fires even when the page was not deleted.
        /// </summary>
        public void UnDeletePage(int indexPage)
        {

            JobPage jobPage = jobPageList[indexPage];
            if (jobPage.isDeleted)
            {
                jobPageList.RemoveAt(indexPage);
                jobPage.isDeleted = false;
                jobPageList.Insert(indexPage, jobPage);
            }
            if (jobPageMovedHandler != null)
            {
                jobPageMovedHandler();
            }
        }

        public void UndeleteAll()
        {
            foreach (JobPage jobPage in jobPageList)
            {
                jobPage.isDeleted = false;
            }
            if (jobPageMovedHandler != null)
            {
                jobPageMovedHandler();
            }
        }

        /// <summary>
        /// Returns the with CLP folder + filename of the EMF file for the given page index.
        /// </summary>
        public string GetEmfNameByPage(int pageIndex, bool isRemoveGraphics, IntPtr hDC)
        {
            // The folder and the page file name are joined with no separator, so
            // Constants.PrintJobFolder must end with one for the path to be valid.
            string tempEmfName = String.Format("{0}{1}", Constants.PrintJobFolder, jobPageList[pageIndex].fileName);
            return tempEmfName;
        }

        /// <summary>
        /// Returnes the Emf with complete Path (read from settings if remove graphics ist set)
        /// </summary>
        public string GetEmfNameByPage(int pageIndex, IntPtr hDC)
        {
            // Takes the remove-graphics flag from the settings singleton.
            return GetEmfNameByPage(pageIndex, RalreVexSettings.Instance.IsRemoveGraphics,hDC);
        }

        /// <summary>
        /// Returns the bounds of the EMF given with strEmfName
        /// </summary>
        /// <param name="strEMFName">Complete Path is expected</param>
        public void GetBoundEmf(string strEMFName, ref CleverLib.EMFINFO info, IntPtr hDC)
        {
            // Passes the path together with its character length to the native call, which fills
            // info.
            CleverLib.GetEmfInfo(hDC, strEMFName, strEMFName.Length, ref info);
        }
        #endregion

        public bool IsPageDeleted(int nIndex)
        {
            // Positions outside the list count as deleted; a negative value reaches the indexer
            // and throws.
            if (jobPageList.Count == 0 || jobPageList.Count <= nIndex) return true;

            return jobPageList[nIndex].isDeleted;
        }

        public void MoveJobPage(int newIndex, int oldIndex)
        {
            // Indexes at or beyond the count are ignored; a negative oldIndex is not checked here
            // and makes RemoveAt throw.
            if (jobPageList.Count <= oldIndex || jobPageList.Count <= newIndex)
            {
                return;
            }
            if (newIndex < 0)
            {
                return;
            }
            // Remove then insert: [A,B,C] with MoveJobPage(2,0) becomes [B,C] and then [B,C,A].
            // The pages' pageIndex values are not renumbered.
            JobPage JobPageToMove = jobPageList[oldIndex];
            jobPageList.RemoveAt(oldIndex);
            jobPageList.Insert(newIndex, JobPageToMove);
            if (jobPageMovedHandler != null)
            {
                jobPageMovedHandler();
            }
        }
        /// <summary>
        /// Sorts ascending by pageIndex, using subtraction as the comparison result.
        /// </summary>
        private class JobPageComparer : IComparer<JobPage>
        {
            public int Compare(JobPage x, JobPage y)
            {
                return x.pageIndex - y.pageIndex;
            }
        }
    }
}
