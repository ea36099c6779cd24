/*
 * Shows a list of job items in a scrolling panel and raises jobPageActivated when a page in one of
 * them is clicked. UpdateJobInfoData shows the loading picture, disposes the old items and builds
 * new JobListItem controls. The items are sorted by NumberOfJob, highest first. The rebuild does
 * not hide the loading picture again. That happens when ShowList runs, either called directly or
 * through an item's showList event.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using DevExpress.XtraEditors;
using AbFlexTrans;
using RalreVex.Environment;
using RalreVex.Environment.Configuration;
using RalreVex.Environment.Helper;
using AbCommons;
using RalreVex.Properties;

namespace RalreVex.JobList
{
	public partial class JobList : XtraUserControl
	{
		/// <summary>
		/// Serializes whole rebuilds, so two UpdateJobInfoData calls cannot interleave their
		/// clear-and-fill of the scrolling panel.
		/// </summary>
		object syncLock = new object();
		public delegate void JobPageClicked(int jobIndex, int page);
		public event JobPageClicked jobPageActivated;

		public JobList()
		{
			InitializeComponent();
            UpdateStrings();
        }

		void UpdateStrings()
		{
			// If translation throws, the label keeps the text set in InitializeComponent.
			try
			{
                labelControl1.Text = LanguageManager.Instance.GetTranslation("JobList.labelControl1", "Keine Druckaufträge vorhanden");
			}
			catch { 
			}
		}

		public void UpdateJobInfoData(List<JobInfo> jobInfoList)
		{
			lock (syncLock)
			{
				this.BlockList();
				
				this.BuildJobInfoList(jobInfoList);
			}
		}
		
		public void ShowList()
		{
            // Called from any thread: off the UI thread it re-invokes itself synchronously through
            // Invoke, so the visibility change always happens on the control's thread.
            if (InvokeRequired)
                Invoke(new Constants.UniversalDelegate(ShowList));
            else picBoxLoad.Visible = false;
		}
		
		public void BlockList()
		{
            if (InvokeRequired)
                Invoke(new Constants.UniversalDelegate(BlockList));
            else picBoxLoad.Visible = true;
		}
		
		void BuildJobInfoList(List<JobInfo> jobInfoList)
		{
            // The "no jobs" placeholder is shown only for an empty list.
            panelPlaceHolder.Visible = (jobInfoList.Count > 0) ? false : true;                
            List<JobListItem> tempList = new List<JobListItem>();
            // The controls are copied out before Clear so that each JobListItem can be disposed
            // after it has left the panel; other control types are removed but not disposed.
            Control[] oldItems = new Control[this.xtraScrollableControl1.Controls.Count];
            this.xtraScrollableControl1.Controls.CopyTo(oldItems, 0);
            this.xtraScrollableControl1.Controls.Clear();
            foreach (Control oldItem in oldItems)
                if (oldItem is JobListItem) oldItem.Dispose();
            // i is the item's position in the incoming list, fixed before sorting, so it still
            // identifies the JobInfo even after the display order changes.
            int i = 0;
            foreach(JobInfo jobInfo in jobInfoList){
                JobListItem jobListItem = new JobListItem(jobInfo, i);
                jobListItem.blockList += BlockList;
                jobListItem.showList += ShowList;
                jobListItem.jobPageClicked += jobListItem_jobPageClicked;
                tempList.Add(jobListItem);
                i++;
            }           
           tempList.Sort(new JobListItemComparer());
            xtraScrollableControl1.Controls.AddRange(tempList.ToArray());
            tempList.Clear();
		}

        void jobListItem_jobPageClicked(int jobIndex, int page)
        {
            // With no subscribers the click is dropped.
            if (jobPageActivated != null)
                jobPageActivated(jobIndex, page);
        }

        class JobListItemComparer : IComparer<JobListItem>
        {
            #region IComparer<JobListItem> Member

            public int Compare(JobListItem x, JobListItem y)
            {
                // Sorts descending by NumberOfJob. For example, with x=3 and y=5 the result is 2,
                // so x comes after y.
                return y.NumberOfJob -  x.NumberOfJob;
            }

            #endregion
        }
	}
}
