/*
 * A WinForms control that shows one print job in the job list: a header with title, page count and
 * move, delete and expand buttons, above a list of page thumbnails that can be reordered by drag
 * and drop. The constructor and the parent load data through UpdateJobPageData, and BuildPageList
 * turns the pages into thumbnail items. Clicks on the title or a page raise jobPageClicked with
 * the job number and a page index. Deletes and moves go to JobManager or the JobInfo, and job and
 * page moves are wrapped in blockList and showList.
 */
using System;
using System.Collections;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using RalreVex.Environment;
using RalreVex.Environment.Configuration;
using System.Collections.Generic;

namespace RalreVex.JobList
{
    /// <summary>
    /// Each instance stands for the job at position numberOfJob in JobManager.JobList; being docked
    /// at the top, instances stack downward in their container.
    /// </summary>
    public class JobListItem : DevExpress.XtraEditors.XtraUserControl
    {
        #region events to inform edit area about navigation among joblist items
        //events to inform edit area about navigation among joblist items
        public event JobList.JobPageClicked jobPageClicked;
        /// <summary>
        /// Raised before a job or page move, and showList after it, so each move is bracketed by
        /// this pair.
        /// </summary>
        public event ListBlocker blockList;
        public event ListBlocker showList;
        #endregion

        #region Properties
 
        //returns the order number of the current job item, read only
        public int NumberOfJob
        {
            get
            {
                return numberOfJob;
            }
        }

        //returns the job info, read only
        public JobInfo JobInfo
        {
            get { return jobInfo; }
        }
        #endregion

        #region Variablen

        /// <summary>
        /// Lock taken by BuildPageList and several click and menu handlers around their work on the
        /// list and the job.
        /// </summary>
        private object syncLock = new object();

        /// <summary>
        /// Non-deleted pages of the job, replaced by UpdateJobPageData; thumbnail Tags index into
        /// it, and ExpandDetails sizes the control from its count.
        /// </summary>
        private List<JobPage> jobPageList = new List<JobPage>();

        private JobInfo jobInfo;
        private int numberOfJob;

        /// <summary>
        /// Flips on every drop. A drop while it is false only clears the insertion mark and sets it
        /// to true; a drop while it is true performs the move and sets it back to false.
        /// </summary>
        private bool mayDrag = false;
        /// <summary>
        /// Whether the page list is shown; the expand button and the context menu item both flip it
        /// through ExpandDetails or CollapseDetails.
        /// </summary>
        private bool expanded = false;
        #endregion

        #region konstruktor und allgemeine vorbereitungen
        //distribute everything processes on class initialization: make oyur logic here
        public JobListItem(JobInfo jobInfo, int numberOfJob)
        {
            InitializeComponent();

            this.Dock = System.Windows.Forms.DockStyle.Top;

            // 45 pixels is the collapsed header height; ExpandDetails grows it again before the
            // constructor returns.
            this.Height = 45;

            #region für die neue Seitenansicht
            //für die neue Seitenansicht
            this.listPages.ListViewItemSorter = new ListViewIndexComparer();

            // The black insertion mark shows where a dragged thumbnail will land; DragOver
            // positions it and DragDrop reads it.
            this.listPages.InsertionMark.Color = Color.Black;

            //damit man drag and drop benutzen kann
            if (OSFeature.Feature.IsPresent(OSFeature.Themes))
            {
                //activieren von drag n drop erst wenn windows xp als dearktop
                this.listPages.AllowDrop = true;

                // The drag handlers are attached only when the OS supports themes, because
                // ListView insertion marks need visual styles; without them the pages cannot be
                // reordered.
                this.listPages.ItemDrag 
                    += new ItemDragEventHandler(myListView_ItemDrag);

                this.listPages.DragEnter 
                    += new DragEventHandler(myListView_DragEnter);

                this.listPages.DragOver 
                    += new DragEventHandler(myListView_DragOver);

                this.listPages.DragLeave 
                    += new EventHandler(myListView_DragLeave);

                this.listPages.DragDrop 
                    += new DragEventHandler(myListView_DragDrop);
            }

            #endregion

            this.jobInfo = jobInfo;

            this.numberOfJob = numberOfJob;

            //the rest of the things done here

            UpdateJobPageData(jobInfo, numberOfJob);

            // Runs after UpdateJobPageData because it sizes the control from the page count just
            // loaded; its jobPageClicked call does nothing here, since no handler can be attached
            // before the constructor returns.
            ExpandDetails();

            UpdateStrings();
        }
        #endregion

        #region Initialisation stuff: strings, events, ...
        /// <summary>
        /// Sets the menu captions through the translation lookup; the expand/collapse caption
        /// starts as the collapse text because the item starts out expanded.
        /// </summary>
        private void UpdateStrings()
        {
            this.menuItemDelete.Text =
                AbFlexTrans.LanguageManager.Instance.GetTranslation("JobListItem.menuItemDelete",
                "Job löschen");

            this.menuItemDeletePage.Text = AbFlexTrans.LanguageManager.Instance.GetTranslation("JobListItem.menuItemDeletePage",
                "Seite löschen");

            this.undeleteAllPagesMenuItem.Text = AbFlexTrans.LanguageManager.Instance.GetTranslation("JobListItem.menuItemUndelete",
                "Alle Seiten wiederherstellen");

            this.menuItemExpandCollapse.Text =
                AbFlexTrans.LanguageManager.Instance.GetTranslation("JobListItem.menuItemExpandCollapse.Collapse",
                "Liste einklappen");

            this.deletePageToolStripMenuItem.Text =
                AbFlexTrans.LanguageManager.Instance.GetTranslation("JobListItem.menuItemDeletePage",
                "Seite löschen");
        }

        #region drag and drop
        #region event definitions

        /// <summary>
        /// Moves the dragged thumbnail to the insertion mark and tells jobInfo to move the matching
        /// page, bracketed by blockList and showList.
        /// </summary>
        private void myListView_DragDrop(object sender, DragEventArgs e)
        {
            if (this.mayDrag == false)
            {
                myListView_DragLeave(this, EventArgs.Empty);

                this.mayDrag = true;
            }
            else
            {

                this.mayDrag = false;

                // -1 means DragOver found no nearest item or DragLeave cleared the mark, so there
                // is no drop position.
                int targetIndex = this.listPages.InsertionMark.Index;

                //falls kein gültiger Index muss man nicht weiter machen
                if (targetIndex == -1)
                {
                    return;
                }

                if (this.listPages.InsertionMark.AppearsAfterItem)
                {
                    // The mark sits before the item at Index unless AppearsAfterItem is set, so
                    // the insert position moves one further; a mark after item 2 gives position 3.
                    targetIndex++;
                }

                //die Information wohin die markierten Items sollen
                ListViewItem dragToItem = (ListViewItem)e.Data.GetData(
                    typeof(ListViewItem));

                if (dragToItem == null)
                {
                    return;
                }

                // The dragged item's position, read before the list is changed.
                int dragFromIndex = dragToItem.Index;

                if (blockList != null)
                    blockList();

                // Passes the Tags of the item under the mark and of the dragged item, which are
                // positions in jobPageList; they differ from list positions when BuildPageList
                // skipped pages without a preview.
                this.jobInfo.MoveJobPage((int)listPages.Items[listPages.InsertionMark.Index].Tag, (int)listPages.Items[dragFromIndex].Tag);

                if (this.showList != null)
                    showList();

                // A copy is inserted while the original is still in the list, then the original is
                // removed by reference; dragging item 0 after item 2 inserts at 3, and the removal
                // shifts the copy to 2.
                this.listPages.Items.Insert(
                    targetIndex, (ListViewItem)dragToItem.Clone());


                this.listPages.Items.Remove(dragToItem);
            }

        }

        private void myListView_DragLeave(object sender, EventArgs e)
        {
            // -1 hides the insertion mark.
            this.listPages.InsertionMark.Index = -1;
        }

        /// <summary>
        /// Places the mark before or after the nearest item by the pointer's horizontal half: for
        /// an item with Left 10 and Width 96 the midpoint is 58, so a pointer at X 70 puts the mark
        /// after it.
        /// </summary>
        private void myListView_DragOver(object sender, DragEventArgs e)
        {
            // Retrieve the client coordinates of the drop location.
            Point targetPoint = this.listPages.PointToClient(
                new Point(e.X, e.Y));

            // Retrieve the index of the item closest to the mouse pointer.
            int targetIndex = this.listPages.InsertionMark.NearestIndex(targetPoint);

            // Confirm that the mouse pointer is not over the dragged item.
            if (targetIndex > -1)
            {
                // Determine whether the mouse pointer is to the left or
                // the right of the midpoint of the closest item and set
                // the InsertionMark.AppearsAfterItem property accordingly.
                Rectangle itemBounds = this.listPages.GetItemRect(targetIndex);
                if (targetPoint.X > itemBounds.Left + (itemBounds.Width / 2))
                {
                    this.listPages.InsertionMark.AppearsAfterItem = true;
                }
                else
                {
                    this.listPages.InsertionMark.AppearsAfterItem = false;
                }
            }

            // Set the location of the insertion mark.
            this.listPages.InsertionMark.Index = targetIndex;
        }

        private void myListView_DragEnter(object sender, DragEventArgs e)
        {
            // Accepts any effect the source allows; ItemDrag only offers Move.
            e.Effect = e.AllowedEffect;
        }

        private void myListView_ItemDrag(object sender, ItemDragEventArgs e)
        {
            // The dragged ListViewItem itself is the drag data, which DragDrop reads back by its
            // type.
            this.listPages.DoDragDrop(
                e.Item, DragDropEffects.Move);
        }

        #endregion

        #endregion

        #endregion

        #region method to update data: being called by parent when underlying data changes
        /// <summary>
        /// Refreshes the job number, page list, count label and title from the given job, then
        /// rebuilds the thumbnails; the jobInfo field keeps the object given at construction, which
        /// the delete, move and undelete handlers use.
        /// </summary>
        public void UpdateJobPageData(JobInfo jobInfo, int numberOfJob)
        {
            this.numberOfJob = numberOfJob;

            // Only non-deleted pages are taken, so deleted pages get no thumbnail and are not
            // counted.
            this.jobPageList = jobInfo.NonDeletedJobPages;

            // With three pages the label shows the translated page word, a colon and 3.
            this.lblPageCount.Text =
                string.Format("{0}: {1}",
                AbFlexTrans.LanguageManager.Instance.GetTranslation("JobListItem.lblPageCount", "Seiten"),
                this.jobPageList.Count
                );
                
                

            this.lblJobTitle.Text = jobInfo.documentTitle;

            //build the list of pages whichi can be dragged
            BuildPageList();
        }
        #endregion

        #region some methods to show and hide details and manipulate job list
        //builds list of pages for drag and drop
        private void BuildPageList()
        {

            lock (this.syncLock)
            {
                // BeginUpdate holds back repainting until EndUpdate, so the clear and refill show
                // as one change.
                this.listPages.BeginUpdate();

                this.listPages.Items.Clear();
                // Images are cleared together with the items, so each new item's ImageIndex, the
                // count minus one right after its image is added, points at its own thumbnail; the
                // third image gets index 2.
                pageImages.Images.Clear();

                //build new list with all shown pages of the document
                for (int i = 0; i < jobPageList.Count; i++)
                {
                    JobPage jobPage = jobPageList[i];

                    Image pageImage = jobPage.GetPreviewImage;

                    // A page without a preview gets no item, so later items sit one position lower
                    // while their Tag still holds their index in jobPageList.
                    if (pageImage == null)
                        continue;

                    pageImages.Images.Add(pageImage);

                    ListViewItem newItem = new ListViewItem();

                    //this will be used for recognizing jobpages while sorting events
                    newItem.Tag = i;

                    // The caption shows the page's own pageIndex plus one, not its position in the
                    // list.
                    newItem.Text = string.Format("{0}: {1}",
                                                AbFlexTrans.LanguageManager.Instance.GetTranslation("JobListItem.listViewItem.Text", "Seite"),
                                                (jobPage.pageIndex + 1));

                    newItem.ImageIndex = pageImages.Images.Count - 1;

                    this.listPages.Items.Add(newItem);
                }

                //schliessen der List ansicht
                this.listPages.EndUpdate();
            }

        }

        //zeigt details des Jobs in der Job liste
        private void ExpandDetails()
        {
            // Height is 139 pixels per page plus the 45-pixel header: three pages give 462. It
            // counts all of jobPageList, including pages skipped for lack of a preview.
            this.Size = new Size(this.Width, (this.jobPageList.Count * 139) + 45);

            this.expanded = true;

            this.menuItemExpandCollapse.Text =
                AbFlexTrans.LanguageManager.Instance.GetTranslation("JobListItem.menuItemExpandCollapse.Collapse",
                "Liste einklappen");

            this.btnExpand.Image = Properties.Resources.minus;

            // Expanding also reports the job's first page for display.
            if (this.jobPageClicked != null)
                this.jobPageClicked(this.numberOfJob, 0);
        }

        //versteckt details des Items in der Job liste
        private void CollapseDetails()
        {
            // Back to header height; unlike expanding, no event is raised.
            this.Height = 45;

            this.expanded = false;

            this.menuItemExpandCollapse.Text =
                AbFlexTrans.LanguageManager.Instance.GetTranslation("JobListItem.menuItemExpandCollapse.Expand",
                "Details zeigen");

            this.btnExpand.Image = Properties.Resources.add;

        }
        #endregion

        #region event handling
        //nagiere zwischen einzelnen Items in der Joblist

        #region expland collapse detalils
        //blendet einzelheiten des Jobs in der Liste aus und ein
        private void btnExpand_Click(object sender, EventArgs e)
        {
            lock (this.syncLock)
            {
                if (this.expanded == false)
                {
                    ExpandDetails();
                }
                else
                {
                    CollapseDetails();
                }
            }
        }
        #endregion

        #region delete job
        //löscht einen Job
        private void btnDelete_Click(object sender, EventArgs e)
        {
            lock (this.syncLock)
            {
                // Deletes the whole job at once, with no confirmation, unlike the last-page
                // delete.
                JobManager.DeleteJob(this.jobInfo);
            }
        }

        #endregion

        #region select job: when clicking on job text, it should be selected being shown in preview
        //anzeigen eines Jobs in der vorschau
        private void lblJobTitle_Click(object sender, EventArgs e)
        {
            lock (this.syncLock)
            {
                //anyone (e.g. documentview control) must know that 
                //this job and page is about to be displayed
                if (this.jobPageClicked != null)
                    this.jobPageClicked(this.numberOfJob, 0);
            }
        }
        #endregion

        #region move up and down job lists
        //hoch und runter schieben der Jobs im Job Menu
        private void btnJobDown_Click(object sender, EventArgs e)
        {
            // blockList and showList are raised outside the lock, before and after the move.
            if (this.blockList != null)
                this.blockList();

            lock (this.syncLock)
            {
                // Passes the following position and this job's own position; the up button passes
                // the preceding position instead.
                JobManager.MoveJob(this.numberOfJob + 1, this.numberOfJob);
            }

            if (this.showList != null)
                this.showList();
        }

        private void btnJobUp_Click(object sender, EventArgs e)
        {
            if (this.blockList != null)
                this.blockList();

            lock (this.syncLock)
            {
                JobManager.MoveJob(this.numberOfJob - 1, this.numberOfJob);
            }

            if (this.showList != null)
                this.showList();
        }
        #endregion

        #region context menu stuff for deleting and showing contex menu point

        /// <summary>
        /// Same action as the delete button.
        /// </summary>
        private void löschenToolStripMenuItem_Click(object sender, EventArgs e)
        {
            lock (this.syncLock)
            {
                JobManager.DeleteJob(this.jobInfo);
            }
        }

        /// <summary>
        /// Same toggle as the expand button.
        /// </summary>
        private void seitenAnzeigenToolStripMenuItem_Click(object sender, EventArgs e)
        {
            lock (this.syncLock)
            {
                if (this.expanded == false)
                {
                    ExpandDetails();
                }
                else
                {
                    CollapseDetails();
                }
            }
        }

        #endregion

        #endregion

        /// <summary>
        /// Selecting a page and entering the list both report the current selection.
        /// </summary>
        private void listPages_SelectedIndexChanged(object sender, EventArgs e)
        {
            ActivateJobPage();
        }

        private void listPages_Enter(object sender, EventArgs e)
        {
            ActivateJobPage();
        }

        private void ActivateJobPage()
        {
            //anyone (e.g. documentview control) must know that 
            //this job and page is about to be displayed
            lock (this.syncLock)
            {
                // Nothing is reported while no page is selected, as when focus enters the list
                // before any click.
                if (listPages.SelectedIndices.Count > 0)
                {

                    // Reports SelectedIndices[0], the list position, whereas drag moves use the
                    // item Tag.
                    if (this.jobPageClicked != null)
                        this.jobPageClicked(this.numberOfJob, this.listPages.SelectedIndices[0]);

                    // Also marks this job as JobManager's selected job, looked up by numberOfJob.
                    JobManager.SelectedJobInfo = JobManager.JobList[numberOfJob];
                }
            }
        }

        private void seiteLöschenToolStripMenuItem_Click(object sender, EventArgs e)
        {
            DialogResult deleteLastPageWarning = DialogResult.Yes;
            // Confirmation is asked only when exactly one non-deleted page is left; otherwise the
            // answer stays Yes.
            if (this.jobInfo.NonDeletedJobPageCount == 1)
                deleteLastPageWarning =
                    DevExpress.XtraEditors.XtraMessageBox.Show(
                        AbFlexTrans.LanguageManager.Instance.GetTranslation(
                            "MessageBoxDeletePage.Description", "Das Löschen der letzten Seite " +
                             "eines Druckauftrags entfernt auch den Druckauftrag selbst endgültig. " +
                             "Möchten Sie fortfahren?"),
                       AbFlexTrans.LanguageManager.Instance.GetTranslation(
                            "MessageBoxDeletePage.Title", "Seite löschen"),
                       MessageBoxButtons.YesNo,
                       MessageBoxIcon.Question);

            // Deletes by list position, counted among the non-deleted pages.
            if (listPages.SelectedIndices.Count > 0 && deleteLastPageWarning == DialogResult.Yes)
                this.jobInfo.deletePageByNonDeletedIndex(listPages.SelectedIndices[0]);

            // Removing the last page also deletes the job; answering No keeps the count at 1, so
            // the job stays.
            if (this.jobInfo.NonDeletedJobPageCount == 0)
                JobManager.DeleteJob(this.jobInfo);
        }

        private void undeleteAllPagesMenuItem_Click(object sender, EventArgs e)
        {
            // Restores the job's pages in jobInfo; this control rebuilds its thumbnails only when
            // UpdateJobPageData is called again.
            this.jobInfo.UndeleteAll();
        }
        #region designer and corporate

        #region generated code
        /// <summary> 
        /// Erforderliche Designervariable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary> 
        /// Verwendete Ressourcen bereinigen.
        /// </summary>
        /// <param name="disposing">True, wenn verwaltete Ressourcen gelöscht werden sollen; andernfalls False.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Vom Komponenten-Designer generierter Code

        /// <summary>
        /// Layout: panel1 holds the header buttons and labels at the top, panel2 is an empty left
        /// margin, and listPages fills the rest, all inside a tab control with its tab header
        /// hidden.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.xtraTabControl1 = new DevExpress.XtraTab.XtraTabControl();
            this.xtraTabPage1 = new DevExpress.XtraTab.XtraTabPage();
            this.listPages = new System.Windows.Forms.ListView();
            this.columnHeader1 = ((System.Windows.Forms.ColumnHeader)(new System.Windows.Forms.ColumnHeader()));
            this.menuItemDeletePage = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.deletePageToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.pageImages = new System.Windows.Forms.ImageList(this.components);
            this.panel2 = new System.Windows.Forms.Panel();
            this.panel1 = new System.Windows.Forms.Panel();
            this.lblPageCount = new DevExpress.XtraEditors.LabelControl();
            this.btnJobUp = new DevExpress.XtraEditors.SimpleButton();
            this.btnDelete = new DevExpress.XtraEditors.SimpleButton();
            this.btnJobDown = new DevExpress.XtraEditors.SimpleButton();
            this.lblJobTitle = new DevExpress.XtraEditors.LabelControl();
            this.contextJobMenu = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.menuItemDelete = new System.Windows.Forms.ToolStripMenuItem();
            this.menuItemExpandCollapse = new System.Windows.Forms.ToolStripMenuItem();
            this.undeleteAllPagesMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.btnExpand = new DevExpress.XtraEditors.SimpleButton();
            ((System.ComponentModel.ISupportInitialize)(this.xtraTabControl1)).BeginInit();
            this.xtraTabControl1.SuspendLayout();
            this.xtraTabPage1.SuspendLayout();
            this.menuItemDeletePage.SuspendLayout();
            this.panel1.SuspendLayout();
            this.contextJobMenu.SuspendLayout();
            this.SuspendLayout();
            // 
            // xtraTabControl1
            // 
            this.xtraTabControl1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.xtraTabControl1.Location = new System.Drawing.Point(0, 0);
            this.xtraTabControl1.Name = "xtraTabControl1";
            this.xtraTabControl1.SelectedTabPage = this.xtraTabPage1;
            this.xtraTabControl1.ShowTabHeader = DevExpress.Utils.DefaultBoolean.False;
            this.xtraTabControl1.Size = new System.Drawing.Size(307, 285);
            this.xtraTabControl1.TabIndex = 0;
            this.xtraTabControl1.TabPages.AddRange(new DevExpress.XtraTab.XtraTabPage[] {
            this.xtraTabPage1});

            // 
            // xtraTabPage1
            // 
            this.xtraTabPage1.Controls.Add(this.listPages);
            this.xtraTabPage1.Controls.Add(this.panel2);
            this.xtraTabPage1.Controls.Add(this.panel1);
            this.xtraTabPage1.Name = "xtraTabPage1";
            this.xtraTabPage1.Size = new System.Drawing.Size(299, 277);
            this.xtraTabPage1.Text = "xtraTabPage1";
            // 
            // listPages
            // 
            this.listPages.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.columnHeader1});
            this.listPages.ContextMenuStrip = this.menuItemDeletePage;
            this.listPages.Dock = System.Windows.Forms.DockStyle.Fill;
            this.listPages.LargeImageList = this.pageImages;
            this.listPages.Location = new System.Drawing.Point(28, 38);
            this.listPages.MultiSelect = false;
            this.listPages.Name = "listPages";
            this.listPages.Scrollable = false;
            this.listPages.Size = new System.Drawing.Size(271, 239);
            this.listPages.TabIndex = 6;
            this.listPages.UseCompatibleStateImageBehavior = false;
            this.listPages.SelectedIndexChanged += new System.EventHandler(this.listPages_SelectedIndexChanged);
            this.listPages.Enter += new System.EventHandler(this.listPages_Enter);
            // 
            // menuItemDeletePage
            // 
            this.menuItemDeletePage.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.deletePageToolStripMenuItem});
            this.menuItemDeletePage.Name = "contextJobPageMenu";
            this.menuItemDeletePage.Size = new System.Drawing.Size(153, 48);
            // 
            // deletePageToolStripMenuItem
            // 
            this.deletePageToolStripMenuItem.Name = "deletePageToolStripMenuItem";
            this.deletePageToolStripMenuItem.Size = new System.Drawing.Size(152, 22);
            this.deletePageToolStripMenuItem.Text = "Seite löschen";
            this.deletePageToolStripMenuItem.Click += new System.EventHandler(this.seiteLöschenToolStripMenuItem_Click);
            // 
            // pageImages
            // 
            this.pageImages.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit;
            this.pageImages.ImageSize = new System.Drawing.Size(96, 96);
            this.pageImages.TransparentColor = System.Drawing.Color.Transparent;
            // 
            // panel2
            // 
            this.panel2.Dock = System.Windows.Forms.DockStyle.Left;
            this.panel2.Location = new System.Drawing.Point(0, 38);
            this.panel2.Name = "panel2";
            this.panel2.Size = new System.Drawing.Size(28, 239);
            this.panel2.TabIndex = 8;
            // 
            // panel1
            // 
            this.panel1.Controls.Add(this.lblPageCount);
            this.panel1.Controls.Add(this.btnJobUp);
            this.panel1.Controls.Add(this.btnDelete);
            this.panel1.Controls.Add(this.btnJobDown);
            this.panel1.Controls.Add(this.lblJobTitle);
            this.panel1.Controls.Add(this.btnExpand);
            this.panel1.Dock = System.Windows.Forms.DockStyle.Top;
            this.panel1.Location = new System.Drawing.Point(0, 0);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(299, 38);
            this.panel1.TabIndex = 7;
            // 
            // lblPageCount
            // 
            this.lblPageCount.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.lblPageCount.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far;
            this.lblPageCount.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None;
            this.lblPageCount.Location = new System.Drawing.Point(227, 22);
            this.lblPageCount.Name = "lblPageCount";
            this.lblPageCount.Size = new System.Drawing.Size(68, 13);
            this.lblPageCount.TabIndex = 5;
            this.lblPageCount.Text = "Seiten: 55";
            // 
            // btnJobUp
            // 
            this.btnJobUp.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btnJobUp.Image = global::RalreVex.Properties.Resources.arrow_up;
            this.btnJobUp.ImageLocation = DevExpress.XtraEditors.ImageLocation.TopCenter;
            this.btnJobUp.Location = new System.Drawing.Point(262, 2);
            this.btnJobUp.Name = "btnJobUp";
            this.btnJobUp.Size = new System.Drawing.Size(18, 20);
            this.btnJobUp.TabIndex = 0;
            this.btnJobUp.Text = "H";
            this.btnJobUp.Click += new System.EventHandler(this.btnJobUp_Click);
            // 
            // btnDelete
            // 
            this.btnDelete.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btnDelete.Image = global::RalreVex.Properties.Resources._16_delete;
            this.btnDelete.ImageLocation = DevExpress.XtraEditors.ImageLocation.TopCenter;
            this.btnDelete.Location = new System.Drawing.Point(242, 2);
            this.btnDelete.Name = "btnDelete";
            this.btnDelete.Size = new System.Drawing.Size(20, 20);
            this.btnDelete.TabIndex = 1;
            this.btnDelete.Click += new System.EventHandler(this.btnDelete_Click);
            // 
            // btnJobDown
            // 
            this.btnJobDown.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btnJobDown.Image = global::RalreVex.Properties.Resources.arrow_down;
            this.btnJobDown.ImageLocation = DevExpress.XtraEditors.ImageLocation.TopCenter;
            this.btnJobDown.Location = new System.Drawing.Point(280, 2);
            this.btnJobDown.Name = "btnJobDown";
            this.btnJobDown.Size = new System.Drawing.Size(18, 20);
            this.btnJobDown.TabIndex = 2;
            this.btnJobDown.Text = "R";
            this.btnJobDown.Click += new System.EventHandler(this.btnJobDown_Click);
            // 
            // lblJobTitle
            // 
            this.lblJobTitle.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right));
            this.lblJobTitle.Appearance.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Bold);
            this.lblJobTitle.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top;
            this.lblJobTitle.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap;
            this.lblJobTitle.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None;
            this.lblJobTitle.ContextMenuStrip = this.contextJobMenu;
            this.lblJobTitle.Cursor = System.Windows.Forms.Cursors.Hand;
            this.lblJobTitle.Location = new System.Drawing.Point(29, 4);
            this.lblJobTitle.Name = "lblJobTitle";
            this.lblJobTitle.Size = new System.Drawing.Size(194, 26);
            this.lblJobTitle.TabIndex = 4;
            this.lblJobTitle.Text = "http://www.web.de/interessanter-artikel1.htmfgdfgsdf";
            this.lblJobTitle.Click += new System.EventHandler(this.lblJobTitle_Click);
            // 
            // contextJobMenu
            // 
            this.contextJobMenu.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.menuItemDelete,
            this.menuItemExpandCollapse,
            this.undeleteAllPagesMenuItem});
            this.contextJobMenu.Name = "contextMenuStrip1";
            this.contextJobMenu.Size = new System.Drawing.Size(219, 70);
            // 
            // menuItemDelete
            // 
            this.menuItemDelete.Name = "menuItemDelete";
            this.menuItemDelete.Size = new System.Drawing.Size(218, 22);
            this.menuItemDelete.Text = "Löschen";
            this.menuItemDelete.Click += new System.EventHandler(this.löschenToolStripMenuItem_Click);
            // 
            // menuItemExpandCollapse
            // 
            this.menuItemExpandCollapse.Name = "menuItemExpandCollapse";
            this.menuItemExpandCollapse.Size = new System.Drawing.Size(218, 22);
            this.menuItemExpandCollapse.Text = "Liste einklappen";
            this.menuItemExpandCollapse.Click += new System.EventHandler(this.seitenAnzeigenToolStripMenuItem_Click);
            // 
            // undeleteAllPagesMenuItem
            // 
            this.undeleteAllPagesMenuItem.Name = "undeleteAllPagesMenuItem";
            this.undeleteAllPagesMenuItem.Size = new System.Drawing.Size(218, 22);
            this.undeleteAllPagesMenuItem.Text = "Alle Seiten wiederherstellen";
            this.undeleteAllPagesMenuItem.Click += new System.EventHandler(this.undeleteAllPagesMenuItem_Click);
            // 
            // btnExpand
            // 
            this.btnExpand.Appearance.Options.UseTextOptions = true;
            this.btnExpand.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center;
            this.btnExpand.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center;
            this.btnExpand.Image = global::RalreVex.Properties.Resources.add;
            this.btnExpand.ImageLocation = DevExpress.XtraEditors.ImageLocation.TopCenter;
            this.btnExpand.Location = new System.Drawing.Point(3, 4);
            this.btnExpand.Name = "btnExpand";
            this.btnExpand.Size = new System.Drawing.Size(20, 20);
            this.btnExpand.TabIndex = 3;
            this.btnExpand.Tag = "+";
            this.btnExpand.Text = "+";
            this.btnExpand.Click += new System.EventHandler(this.btnExpand_Click);
            // 
            // JobListItem
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.xtraTabControl1);
            this.Name = "JobListItem";
            this.Size = new System.Drawing.Size(307, 285);
            ((System.ComponentModel.ISupportInitialize)(this.xtraTabControl1)).EndInit();
            this.xtraTabControl1.ResumeLayout(false);
            this.xtraTabPage1.ResumeLayout(false);
            this.menuItemDeletePage.ResumeLayout(false);
            this.panel1.ResumeLayout(false);
            this.contextJobMenu.ResumeLayout(false);
            this.ResumeLayout(false);

        }
        #endregion

        private DevExpress.XtraTab.XtraTabControl xtraTabControl1;
        private DevExpress.XtraTab.XtraTabPage xtraTabPage1;
        private DevExpress.XtraEditors.LabelControl lblJobTitle;
        private DevExpress.XtraEditors.SimpleButton btnExpand;
        private DevExpress.XtraEditors.SimpleButton btnJobDown;
        private DevExpress.XtraEditors.SimpleButton btnDelete;
        private DevExpress.XtraEditors.SimpleButton btnJobUp;
        private System.Windows.Forms.ListView listPages;
        private System.Windows.Forms.ImageList pageImages;
        private System.Windows.Forms.Panel panel1;
        private System.Windows.Forms.ColumnHeader columnHeader1;
        private System.Windows.Forms.Panel panel2;
        private DevExpress.XtraEditors.LabelControl lblPageCount;
        private System.Windows.Forms.ContextMenuStrip contextJobMenu;
        private System.Windows.Forms.ToolStripMenuItem menuItemDelete;
        private System.Windows.Forms.ToolStripMenuItem menuItemExpandCollapse;
        private System.Windows.Forms.ContextMenuStrip menuItemDeletePage;
        private System.Windows.Forms.ToolStripMenuItem deletePageToolStripMenuItem;
        private System.Windows.Forms.ToolStripMenuItem undeleteAllPagesMenuItem;

        #endregion
        #endregion

        #region neue Seitenansicht
        //sortier klasse für die List View, bzw für die einzelnen Items
        private class ListViewIndexComparer : IComparer
        {
            /// <summary>
            /// Orders items by their current Index, so the sort the ListView runs when an item is
            /// inserted keeps the existing order, and an inserted copy stays where it was put.
            /// </summary>
            public int Compare(object x, object y)
            {
                // Item indexes 2 and 5 give -3, so 2 comes first.
                return ((ListViewItem)x).Index - ((ListViewItem)y).Index;
            }
        }
        #endregion

        #region fancy delegates und events als ersatz für amateurhafte programmierung
        /// <summary>
        /// Parameterless signature shared by blockList and showList.
        /// </summary>
        public delegate void ListBlocker();
        #endregion

    }
}
