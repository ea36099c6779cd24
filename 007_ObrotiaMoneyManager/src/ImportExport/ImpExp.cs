/*
 * A wizard control that exports one or all stored profiles to a zip file, or imports profiles from
 * one. Each welcome-page command link sets the operation and path, fills the next page and moves
 * the wizard. NextClick checks the chosen profile or the import grid, then moves to the summary
 * page, whose hidden tabs serve as confirm, progress and result steps. Finish on the confirm tab
 * starts the background worker, which reads the operation, path and profile fields and records
 * failure in two flags. The completion handler then turns those flags into the result tab, and
 * Cancel or Finish lead back to the welcome page unless Closing is set.
 */
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Obrotia.Configuration;
using Obrotia.MoneyManager.BO;
using Obrotia.MoneyManager.DAL;
using Obrotia.MoneyManager.Properties;

namespace Obrotia.MoneyManager.ImportExport
{
    public class ImpExp : UserControl
    {
        /// <summary>
        /// Selects which job the background worker runs. Each welcome-page command link sets it,
        /// and Cancel resets it to none, which makes DoWork do nothing.
        /// </summary>
        private enum Operation
        {
            exportAll,
            exportOne,
            import,
            none
        }

        /// <summary>
        /// When true, Cancel and Finish are no longer redirected to the welcome page, so the
        /// wizard's own close handling goes ahead.
        /// </summary>
        public bool Closing;
        /// <summary>
        /// When true, the Load handler starts the export-all path at once, as if its command link
        /// had been clicked.
        /// </summary>
        public bool StartExport;
        /// <summary>
        /// Name of the profile picked for single export. It is read from the list item text in
        /// NextClick and passed to exportProfile by the worker.
        /// </summary>
        private string profileName;
        /// <summary>
        /// Target zip for either export, or source zip for import. The worker skips both exports
        /// when this is null or empty.
        /// </summary>
        private string pathToBackup;
        private Operation op = Operation.none;
        /// <summary>
        /// One entry per profile in the opened import file, in the same order. NextClick and DoWork
        /// rely on its count equalling that of profiles.
        /// </summary>
        private List<ImportEntry> importList = new List<ImportEntry>();
        /// <summary>
        /// Finish starts the worker only while this is false; every path that reaches the confirm
        /// tab clears it.
        /// </summary>
        private bool running;
        /// <summary>
        /// Set by the worker when any export or import step returns false or throws; read on the UI
        /// thread once the worker completes.
        /// </summary>
        private bool error;
        /// <summary>
        /// Set by the worker when a selected import would take the active profile's name; it
        /// outranks error in the completion handler.
        /// </summary>
        private bool profileOverride;
        /// <summary>
        /// Profiles read from the opened import file; entries in importList are matched back to
        /// these by original name.
        /// </summary>
        private List<Profile> profiles;

        private IContainer components;
        private DevExpress.XtraWizard.WizardControl wizardControl1;
        private DevExpress.XtraWizard.WelcomeWizardPage wizardPage_Welcome;
        private DevExpress.XtraWizard.WizardPage wizardPage_selectProfile;
        private DevExpress.XtraWizard.CompletionWizardPage wizardPage_Summary;
        private Vista_Api.CommandLink commandLink_ExportOne;
        private Vista_Api.CommandLink commandLink_Export;
        private PictureBox pictureBox1;
        private PictureBox pictureBox2;
        private PictureBox pictureBox3;
        private PictureBox pictureBox6;
        private GroupBox groupBox2;
        private PictureBox pictureBox7;
        private Vista_Api.CommandLink commandLink_Import;
        private GroupBox groupBox1;
        private DevExpress.XtraWizard.WizardPage wizardPage_ProfileImport;
        private DevExpress.XtraEditors.ImageListBoxControl lstProfiles;
        private SaveFileDialog saveFileDialog;
        private OpenFileDialog openFileDialog;
        private DevExpress.XtraTab.XtraTabControl xtraTabControl1;
        private DevExpress.XtraTab.XtraTabPage xtraTabPage1;
        private DevExpress.XtraTab.XtraTabPage xtraTabPage2;
        private DevExpress.XtraEditors.LabelControl labelControl_Operation;
        private PictureBox pictureBox_ImpExp;
        private DevExpress.XtraEditors.LabelControl labelControl_Path;
        private DevExpress.XtraEditors.LabelControl labelControl_Location;
        private DevExpress.XtraEditors.LabelControl labelControl_Op;
        private BackgroundWorker backgroundWorker;
        private DevExpress.XtraEditors.LabelControl labelControl_ClickFinish;
        private DevExpress.XtraTab.XtraTabPage xtraTabPage3;
        private PictureBox pictureBox4;
        private DevExpress.XtraEditors.LabelControl labelControl_Running;
        private PictureBox pictureBox_Op;
        private DevExpress.XtraEditors.LabelControl labelControl_Completed;
        private DevExpress.XtraGrid.GridControl gridControl1;
        private DevExpress.XtraGrid.Views.Grid.GridView gridView1;
        private DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit repositoryItemCheckEdit1;
        private DevExpress.XtraEditors.Repository.RepositoryItemTextEdit repositoryItemTextEdit1;
        private DevExpress.XtraEditors.Repository.RepositoryItemTextEdit repositoryItemTextEdit2;
        private DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit repositoryItemPictureEdit1;
        private BindingSource importEntryBindingSource;
        private DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit repositoryItemPictureEdit2;
        private DevExpress.XtraGrid.Columns.GridColumn colSelected;
        private DevExpress.XtraGrid.Columns.GridColumn colName;
        private DevExpress.XtraGrid.Columns.GridColumn colNameExists;
        private DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit repositoryItemPictureEdit3;
        private DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit repositoryItemPictureEdit4;
        private DevExpress.XtraEditors.Repository.RepositoryItemPopupContainerEdit repositoryItemPopupContainerEdit1;
        private DevExpress.XtraGrid.Views.Grid.GridView gridView2;
        private GroupBox groupBox_Legend;
        private PictureBox pictureBox8;
        private PictureBox pictureBox5;
        private DevExpress.XtraEditors.LabelControl labelControl_Error;
        private DevExpress.XtraEditors.LabelControl labelControl_Fine;
        private DevExpress.XtraEditors.XtraScrollableControl xtraScrollableControl1;
        private DevExpress.XtraEditors.LabelControl labelControl_SpecialCaracters;
        private PictureBox pictureBox9;

        public ImpExp()
        {
            // Hides the legend so it appears only on the import grid, and hides tab headers so the
            // summary tabs can only be switched by code.
            InitializeComponent();

            groupBox_Legend.Visible = false;

            xtraTabControl1.ShowTabHeader = DevExpress.Utils.DefaultBoolean.False;

            RefreshData();
        }

        /// <summary>
        /// Sets every caption from the translation table, falling back to the English text given,
        /// so calling it again re-applies the current language.
        /// </summary>
        public void RefreshData()
        {
            wizardPage_Welcome.Text = Config.Language.GetTranslation("Export.Welcome", "Profile export & import");
            commandLink_ExportOne.Text = Config.Language.GetTranslation("Export.ExportOne", "Export one profile");
            commandLink_Export.Text = Config.Language.GetTranslation("Export.ExportAll", "Export all profiles");
            commandLink_Import.Text = Config.Language.GetTranslation("Export.Import", "Import profiles");

            wizardControl1.NextText = Config.Language.GetTranslation("Wizard.Next", "Next >");
            wizardControl1.CancelText = Config.Language.GetTranslation("Wizard.Cancel", "Cancel");
            wizardControl1.FinishText = Config.Language.GetTranslation("Import.Finish", "Finish");

            wizardPage_selectProfile.Text = Config.Language.GetTranslation("Import.SelectProfile", "Select profile to export");

            wizardPage_Summary.Text = Config.Language.GetTranslation("Import.Summary", "Summary");
            labelControl_Location.Text = Config.Language.GetTranslation("Import.Location", "Location");
            labelControl_Operation.Text = Config.Language.GetTranslation("Import.Operation", "Operation");
            labelControl_ClickFinish.Text = Config.Language.GetTranslation("Import.FinishClick", "Click on finish to complete the operation!");
            labelControl_Running.Text = Config.Language.GetTranslation("Import.ExecuteOperation", "Please wait. Perfoming operation...");

            wizardPage_ProfileImport.Text = Config.Language.GetTranslation("Import.ProfilesImport", "Profiles to import");

            labelControl_Fine.Text = Config.Language.GetTranslation("Import.Allright", "Everything allright!");
            labelControl_Error.Text = Config.Language.GetTranslation("Import.ProfileFileExist", "Profile name or file still exist! Please change, or it will be overwritten!");

            colSelected.Caption = Config.Language.GetTranslation("Import.Selected", "Selection");
            colName.Caption = Config.Language.GetTranslation("Import.ProfileName", "Profile Name");
            colNameExists.Caption = Config.Language.GetTranslation("Import.UniqueName", "Name unique");

            labelControl_SpecialCaracters.Text = Config.Language.GetTranslation("CreateProfile.SpecialCharacters", "Special characters are not allowed!");
        }

        /// <summary>
        /// Rather than closing, Cancel returns to the welcome page and forgets the chosen
        /// operation. Setting e.Cancel stops the wizard's default cancel. When Closing is true the
        /// event passes through unchanged.
        /// </summary>
        private void wizardControl1_CancelClick(object sender, CancelEventArgs e)
        {
            if (!Closing)
            {
                op = Operation.none;
                wizardControl1.SelectedPage = wizardPage_Welcome;
                e.Cancel = true;
            }
        }

        void commandLink_ExportOne_Click(object sender, System.EventArgs e)
        {
            // The list is rebuilt on each visit, so entries from an earlier visit do not pile up.
            lstProfiles.ImageList = AvatarImageList.getListWithErrorImage();
            lstProfiles.Items.Clear();

            // The profile list is loaded only when it is missing or empty; otherwise the cached
            // list is shown.
            if (DBManager.Instance.Profiles == null || DBManager.Instance.Profiles.Count <= 0)
            {
                DBManager.Instance.LoadProfileList();
            }

            foreach (Profile profil in DBManager.Instance.Profiles)
            {
                if (profil.ImageNumber != -1 || profil.ImageNumber > 24)
                {
                    lstProfiles.Items.Add(profil.Name, profil.ImageNumber);
                }
                else
                {
                    // Profiles not taking the branch above get the last image of that list.
                    lstProfiles.Items.Add(profil.Name, AvatarImageList.getListWithErrorImage().Images.Count - 1);
                }
            }

            op = Operation.exportOne;

            wizardControl1.SelectedPage = wizardPage_selectProfile;
        }

        private void wizardControl1_NextClick(object sender, DevExpress.XtraWizard.WizardCommandButtonClickEventArgs e)
        {
            // Handles Next on the two pages that use it. Setting e.Handled at the end keeps the
            // wizard from advancing by itself, so pages change only through the SelectedPage
            // assignments here.
            if (wizardControl1.SelectedPage == wizardPage_selectProfile)
            {
                // The list was filled from the DBManager profile list in the same order, so the
                // index must fall inside that list. The item text is the profile name.
                if (lstProfiles.SelectedIndex >= 0 && lstProfiles.SelectedIndex < DBManager.Instance.Profiles.Count)
                {
                    profileName = lstProfiles.SelectedItem.ToString();
                    saveFileDialog.InitialDirectory = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Desktop);
                    // Proposes a file name built from the profile, e.g. profile "Home" gives
                    // "Profile-Home.zip" on the desktop. If the dialog is cancelled, the wizard
                    // stays on the selection page.
                    saveFileDialog.FileName = "Profile-" + profileName + ".zip";
                    if (saveFileDialog.ShowDialog() == DialogResult.OK)
                    {
                        string temp = saveFileDialog.FileName;

                        if (temp != null)
                        {
                            pathToBackup = temp;
                            xtraTabControl1.SelectedTabPage = xtraTabPage1;
                            labelControl_Op.Text = string.Format(Config.Language.GetTranslation("Import.ExportingProfile", "Exporting profile '{0}' to the following file."), profileName);
                            labelControl_Path.Text = temp;
                            pictureBox_ImpExp.Image = Resources.Export_128;
                            running = false;
                            wizardControl1.SelectedPage = wizardPage_Summary;
                        }
                    }
                }
            }
            else if (wizardControl1.SelectedPage == wizardPage_ProfileImport)
            {
                // This holds only after a successful import file load, since addImportEntries
                // makes exactly one entry per profile.
                if (this.importList != null && this.profiles != null && importList.Count == profiles.Count && profiles.Count > 0)
                {
                    bool selected = false;

                    bool nameFolderExist = false;

                    // The first selected entry with a rejected name stops the step with a message.
                    // Folder conflicts are only collected here so the user is asked about them
                    // once.
                    foreach (ImportEntry importEntry in importList)
                    {
                        if (importEntry.Selected)
                        {
                            selected = true;

                            if (!importEntry.NameCorrect)
                            {
                                MyMessageBox.ShowBox(Config.ApplicationName, Config.Language.GetTranslation("CreateProfile.SpecialCharactersChange", "Special caracters are not allowed! Please change the profile name!"), Config.Language.GetTranslation("Common.OK", "Ok"), MyMessageBoxImage.Error);
                                e.Handled = true;
                                return;
                            }

                            if (!importEntry.NameFolderCorrect)
                            {
                                nameFolderExist = true;
                            }
                        }
                    }

                    // Anything but OK from the confirmation keeps the user on the grid to rename
                    // entries.
                    if (nameFolderExist && MyMessageBox.ShowBox(Config.ApplicationName, Config.Language.GetTranslation("Import.Override", "Profiles with given name or file still exist? Do you want to override them?"), Config.Language.GetTranslation("Yes", "Yes"), Config.Language.GetTranslation("No", "No"), MyMessageBoxImage.ExclamationMark) != DialogResult.OK)
                    {
                        e.Handled = true;
                        return;
                    }

                    // Runs after the override prompt, so with nothing selected no conflict was
                    // found and this message is what the user sees.
                    if (!selected)
                    {
                        MyMessageBox.ShowBox(Config.ApplicationName, Config.Language.GetTranslation("Import.SelectionError", "Please select at least one profile to import!"), Config.Language.GetTranslation("Ok", "Ok"), MyMessageBoxImage.ExclamationMark);
                        e.Handled = true;
                        return;
                    }

                    // Counts selected entries for the summary text and, in the same pass, checks
                    // each one against the active profile.
                    int count = 0;

                    foreach (ImportEntry importEntry in importList)
                    {
                        if (importEntry.Selected)
                        {
                            count++;
                        }

                        Profile profile = profiles.Find(p => p.Name == importEntry.OrginalName);

                        // A selected entry whose proposed name equals the active profile's name ends
                        // the step here and shows the refusal on the result tab.
                        if (importEntry.Selected && profile != null && DBManager.Instance.Profile != null && DBManager.Instance.Profile.Name == importEntry.Name)
                        {
                            pictureBox_Op.Image = Resources.Gnome_Process_Stop_64;
                            labelControl_Completed.Text = Config.Language.GetTranslation("Import.ProfileOverride", "You try to override the current profile. This is not possible. Please use the import/export in the profile manager.");
                            xtraTabControl1.SelectedTabPage = xtraTabPage3;
                            groupBox_Legend.Visible = false;

                            return;
                        }
                    }

                    // Chooses singular or plural wording. For example, two ticked rows give count
                    // 2 and the "Importing 2 profiles" text.
                    if (count == 1)
                    {
                        labelControl_Op.Text = string.Format(Config.Language.GetTranslation("Import.ImportingProfileS", "Importing {0} profile to the following file."), count);
                    }
                    else
                    {
                        labelControl_Op.Text = string.Format(Config.Language.GetTranslation("Import.ImportingProfile", "Importing {0} profiles to the following file."), count);
                    }

                    labelControl_Path.Text = pathToBackup;
                    pictureBox_ImpExp.Image = Resources.Import_128;
                    running = false;
                    groupBox_Legend.Visible = false;

                    xtraTabControl1.SelectedTabPage = xtraTabPage1;
                    wizardControl1.SelectedPage = wizardPage_Summary;
                }
            }

            e.Handled = true;
        }

        /// <summary>
        /// Exports every profile to one zip. The operation is set only after the dialog returns OK,
        /// so cancelling leaves the previous choice untouched.
        /// </summary>
        private void commandLink_Export_Click(object sender, System.EventArgs e)
        {
            saveFileDialog.InitialDirectory = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Desktop);

            if (saveFileDialog.ShowDialog() == DialogResult.OK)
            {
                op = Operation.exportAll;

                string temp = saveFileDialog.FileName;

                if (temp != null)
                {
                    pathToBackup = temp;
                    xtraTabControl1.SelectedTabPage = xtraTabPage1;

                    // With no profiles loaded the wizard stays on the welcome page and only shows
                    // a message; otherwise the count picks the wording, e.g. 3 profiles give
                    // "Exporting 3 profiles".
                    if (DBManager.Instance.Profiles.Count > 0)
                    {
                        if (DBManager.Instance.Profiles.Count == 1)
                        {
                            labelControl_Op.Text = string.Format(Config.Language.GetTranslation("Import.ExportingProfilesS", "Exporting {0} profile to the following file."), DBManager.Instance.Profiles.Count);
                        }
                        else
                        {
                            labelControl_Op.Text = string.Format(Config.Language.GetTranslation("Import.ExportingProfiles", "Exporting {0} profiles to the following file."), DBManager.Instance.Profiles.Count);
                        }
                        labelControl_Path.Text = temp;
                        pictureBox_ImpExp.Image = Resources.Export_128;
                        running = false;
                        wizardControl1.SelectedPage = wizardPage_Summary;
                    }
                    else
                    {
                        MyMessageBox.ShowBox(Config.ApplicationName, Config.Language.GetTranslation("Import.EmptyProfile", "The profile list is empty!"), Config.Language.GetTranslation("Ok", "Ok"), MyMessageBoxImage.Error);
                    }
                }
            }
        }

        /// <summary>
        /// Finish means different things per summary tab. On the result tab it returns to the
        /// welcome page. On the confirm tab it shows the progress tab, starts the worker and keeps
        /// the wizard open. Both checks run in order, but the first leaves the tab on the result
        /// page, so at most one applies.
        /// </summary>
        private void wizardControl1_FinishClick(object sender, CancelEventArgs e)
        {
            if (xtraTabControl1.SelectedTabPage == xtraTabPage3 && !Closing)
            {
                wizardControl1.SelectedPage = wizardPage_Welcome;
                e.Cancel = true;
            }

            if (xtraTabControl1.SelectedTabPage == xtraTabPage1 && !running)
            {
                // Cancel is blocked from here on; the result tab is shown again only when the
                // worker completes.
                wizardPage_Summary.AllowCancel = false;

                xtraTabControl1.SelectedTabPage = xtraTabPage2;

                backgroundWorker.RunWorkerAsync();

                e.Cancel = true;
            }
        }

        /// <summary>
        /// Runs on a worker thread, so it only reads fields set beforehand and writes the two
        /// flags; all UI work waits for the completion handler.
        /// </summary>
        private void backgroundWorker_DoWork(object sender, DoWorkEventArgs e)
        {
            try
            {
                // Both flags are reset first so a result from an earlier run cannot leak into this
                // one.
                error = false;
                profileOverride = false;

                if (op == Operation.exportAll)
                {
                    if (!string.IsNullOrEmpty(pathToBackup))
                    {
                        if (!DBManager.Instance.exportAllProfiles(pathToBackup))
                        {
                            error = true;
                        }
                    }
                }
                else if (op == Operation.exportOne)
                {
                    if (!string.IsNullOrEmpty(pathToBackup))
                    {
                        if (!DBManager.Instance.exportProfile(profileName, pathToBackup))
                        {
                            error = true;
                        }
                    }
                }
                else if (op == Operation.import)
                {
                    if (this.importList != null && this.profiles != null && importList.Count == profiles.Count && profiles.Count > 0)
                    {
                        // Collects the matched profiles to import, each carrying the name typed in
                        // the grid as NewName.
                        List<Profile> temp = new List<Profile>();

                        foreach (ImportEntry importEntry in importList)
                        {
                            if (importEntry.Selected)
                            {
                                Profile profile = profiles.Find(p => p.Name == importEntry.OrginalName);

                                if (profile != null)
                                {
                                    // Stops the whole import before anything is written, leaving
                                    // only profileOverride set for the completion handler.
                                    if (DBManager.Instance.Profile != null && DBManager.Instance.Profile.Name == importEntry.Name)
                                    {
                                        profileOverride = true;
                                        return;
                                    }

                                    profile.NewName = importEntry.Name;
                                    temp.Add(profile);
                                }
                                else
                                {
                                    // A selected entry whose original name no longer matches a
                                    // loaded profile marks the run as failed, but the remaining
                                    // entries are still imported.
                                    error = true;
                                }
                            }
                        }

                        if (!DBManager.Instance.import(temp, pathToBackup))
                        {
                            error = true;
                        }
                    }
                }
            }
            catch (System.Exception)
            {
                error = true;
            }
        }

        /// <summary>
        /// Runs on the UI thread after DoWork returns or throws. The override message wins over the
        /// general error, and both win over success.
        /// </summary>
        private void backgroundWorkerRunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            if (profileOverride)
            {
                pictureBox_Op.Image = Resources.Gnome_Process_Stop_64;
                labelControl_Completed.Text = Config.Language.GetTranslation("Import.ProfileOverride", "You try to override the current profile. This is not possible. Please use the import/export in the profile manager.");
            }
            else if (error)
            {
                pictureBox_Op.Image = Resources.Gnome_Process_Stop_64;
                labelControl_Completed.Text = Config.Language.GetTranslation("Import.OperationError", "An error occurs during the operation");
            }
            else
            {
                pictureBox_Op.Image = Resources.Gnome_Emblem_Default_64;
                labelControl_Completed.Text = Config.Language.GetTranslation("Import.OperationSuccess", "Operation succesfully completed!");
            }

            xtraTabControl1.SelectedTabPage = xtraTabPage3;
            wizardPage_Summary.AllowNext = true;
        }

        /// <summary>
        /// Reads the chosen zip first as a multi-profile archive and, if that returns null, as a
        /// single profile. A null or empty result shows an error and stays on the welcome page.
        /// </summary>
        private void commandLink_Import_Click(object sender, System.EventArgs e)
        {
            openFileDialog.InitialDirectory = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Desktop);

            if (openFileDialog.ShowDialog() == DialogResult.OK)
            {
                op = Operation.import;
                pathToBackup = openFileDialog.FileName;

                if (profiles == null)
                {
                    profiles = new List<Profile>();
                }

                // Empties the previous list; the reference is then replaced by whatever the
                // lookups below return.
                profiles.Clear();

                profiles = DBManager.Instance.importProfiles(pathToBackup);

                if (profiles == null) // try with single profile
                {
                    profiles = DBManager.Instance.importProfile(pathToBackup);
                }

                if (profiles == null || profiles.Count <= 0)
                {
                    MyMessageBox.ShowBox(Config.ApplicationName, Config.Language.GetTranslation("Import.NoProfiles", "File doesn´t contain profiles or is corrupted."), Config.Language.GetTranslation("Ok", "Ok"), MyMessageBoxImage.Error);
                    return;
                }

                // Entries from an earlier file are dropped before new ones are made, which keeps
                // importList one-to-one with profiles.
                importList.Clear();

                addImportEntries();

                if (this.importList != null && this.importList.Count > 0)
                {
                    // Binds the grid to the new entries and shows the legend that explains the
                    // status icons in the last column.
                    importEntryBindingSource.DataSource = importList;

                    gridControl1.RefreshDataSource();

                    groupBox_Legend.Visible = true;

                    wizardControl1.SelectedPage = wizardPage_ProfileImport;
                }
            }
        }

        /// <summary>
        /// Builds one grid entry per loaded profile. The proposed name drops every trailing dot,
        /// e.g. "Savings.." becomes "Savings", while the original name is kept for matching in
        /// NextClick and DoWork.
        /// </summary>
        private void addImportEntries()
        {
            if (profiles == null || profiles.Count == 0)
            {
                return;
            }

            foreach (Profile profile in profiles)
            {
                string temp = profile.Name;

                while (temp.EndsWith("."))
                {
                    temp = temp.Substring(0, temp.Length - 1);
                }

                ImportEntry importEntry = new ImportEntry(temp, profile.Name);
                // Each entry reports edits through this handler so the grid redraws the new status
                // icon right away.
                importEntry.changed += new Changed(temp_changed);
                importList.Add(importEntry);
            }
        }

        void temp_changed()
        {
            gridControl1.RefreshDataSource();
        }

        private void ImpExp_Load(object sender, System.EventArgs e)
        {
            // Starts export-all straight away when the host asked for it, skipping the choice on
            // the welcome page.
            if (StartExport)
            {
                commandLink_Export_Click(sender, e);
            }
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Builds the wizard pages, the three summary tabs, the import grid bound to ImportEntry
        /// fields, the zip-filtered file dialogs and the worker. It also wires the wizard, command
        /// link, worker and Load events used above.
        /// </summary>
        private void InitializeComponent()
        {
            components = new Container();
            wizardControl1 = new DevExpress.XtraWizard.WizardControl();
            groupBox_Legend = new GroupBox();
            labelControl_SpecialCaracters = new DevExpress.XtraEditors.LabelControl();
            pictureBox9 = new PictureBox();
            labelControl_Error = new DevExpress.XtraEditors.LabelControl();
            labelControl_Fine = new DevExpress.XtraEditors.LabelControl();
            pictureBox8 = new PictureBox();
            pictureBox5 = new PictureBox();
            wizardPage_Welcome = new DevExpress.XtraWizard.WelcomeWizardPage();
            xtraScrollableControl1 = new DevExpress.XtraEditors.XtraScrollableControl();
            groupBox2 = new GroupBox();
            pictureBox2 = new PictureBox();
            pictureBox7 = new PictureBox();
            commandLink_Import = new Vista_Api.CommandLink();
            groupBox1 = new GroupBox();
            pictureBox1 = new PictureBox();
            pictureBox3 = new PictureBox();
            pictureBox6 = new PictureBox();
            commandLink_ExportOne = new Vista_Api.CommandLink();
            commandLink_Export = new Vista_Api.CommandLink();
            wizardPage_selectProfile = new DevExpress.XtraWizard.WizardPage();
            lstProfiles = new DevExpress.XtraEditors.ImageListBoxControl();
            wizardPage_Summary = new DevExpress.XtraWizard.CompletionWizardPage();
            xtraTabControl1 = new DevExpress.XtraTab.XtraTabControl();
            xtraTabPage1 = new DevExpress.XtraTab.XtraTabPage();
            pictureBox_ImpExp = new PictureBox();
            labelControl_Path = new DevExpress.XtraEditors.LabelControl();
            labelControl_ClickFinish = new DevExpress.XtraEditors.LabelControl();
            labelControl_Location = new DevExpress.XtraEditors.LabelControl();
            labelControl_Op = new DevExpress.XtraEditors.LabelControl();
            labelControl_Operation = new DevExpress.XtraEditors.LabelControl();
            xtraTabPage2 = new DevExpress.XtraTab.XtraTabPage();
            pictureBox4 = new PictureBox();
            labelControl_Running = new DevExpress.XtraEditors.LabelControl();
            xtraTabPage3 = new DevExpress.XtraTab.XtraTabPage();
            pictureBox_Op = new PictureBox();
            labelControl_Completed = new DevExpress.XtraEditors.LabelControl();
            wizardPage_ProfileImport = new DevExpress.XtraWizard.WizardPage();
            gridControl1 = new DevExpress.XtraGrid.GridControl();
            importEntryBindingSource = new BindingSource(components);
            gridView1 = new DevExpress.XtraGrid.Views.Grid.GridView();
            colSelected = new DevExpress.XtraGrid.Columns.GridColumn();
            colName = new DevExpress.XtraGrid.Columns.GridColumn();
            colNameExists = new DevExpress.XtraGrid.Columns.GridColumn();
            repositoryItemPictureEdit3 = new DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit();
            repositoryItemCheckEdit1 = new DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit();
            repositoryItemPictureEdit1 = new DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit();
            repositoryItemTextEdit1 = new DevExpress.XtraEditors.Repository.RepositoryItemTextEdit();
            repositoryItemTextEdit2 = new DevExpress.XtraEditors.Repository.RepositoryItemTextEdit();
            repositoryItemPictureEdit2 = new DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit();
            repositoryItemPictureEdit4 = new DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit();
            repositoryItemPopupContainerEdit1 = new DevExpress.XtraEditors.Repository.RepositoryItemPopupContainerEdit();
            gridView2 = new DevExpress.XtraGrid.Views.Grid.GridView();
            saveFileDialog = new SaveFileDialog();
            openFileDialog = new OpenFileDialog();
            backgroundWorker = new BackgroundWorker();
            ((ISupportInitialize)wizardControl1).BeginInit();
            wizardControl1.SuspendLayout();
            groupBox_Legend.SuspendLayout();
            ((ISupportInitialize)pictureBox9).BeginInit();
            ((ISupportInitialize)pictureBox8).BeginInit();
            ((ISupportInitialize)pictureBox5).BeginInit();
            wizardPage_Welcome.SuspendLayout();
            xtraScrollableControl1.SuspendLayout();
            groupBox2.SuspendLayout();
            ((ISupportInitialize)pictureBox2).BeginInit();
            ((ISupportInitialize)pictureBox7).BeginInit();
            groupBox1.SuspendLayout();
            ((ISupportInitialize)pictureBox1).BeginInit();
            ((ISupportInitialize)pictureBox3).BeginInit();
            ((ISupportInitialize)pictureBox6).BeginInit();
            wizardPage_selectProfile.SuspendLayout();
            ((ISupportInitialize)lstProfiles).BeginInit();
            wizardPage_Summary.SuspendLayout();
            ((ISupportInitialize)xtraTabControl1).BeginInit();
            xtraTabControl1.SuspendLayout();
            xtraTabPage1.SuspendLayout();
            ((ISupportInitialize)pictureBox_ImpExp).BeginInit();
            xtraTabPage2.SuspendLayout();
            ((ISupportInitialize)pictureBox4).BeginInit();
            xtraTabPage3.SuspendLayout();
            ((ISupportInitialize)pictureBox_Op).BeginInit();
            wizardPage_ProfileImport.SuspendLayout();
            ((ISupportInitialize)gridControl1).BeginInit();
            ((ISupportInitialize)importEntryBindingSource).BeginInit();
            ((ISupportInitialize)gridView1).BeginInit();
            ((ISupportInitialize)repositoryItemPictureEdit3).BeginInit();
            ((ISupportInitialize)repositoryItemCheckEdit1).BeginInit();
            ((ISupportInitialize)repositoryItemPictureEdit1).BeginInit();
            ((ISupportInitialize)repositoryItemTextEdit1).BeginInit();
            ((ISupportInitialize)repositoryItemTextEdit2).BeginInit();
            ((ISupportInitialize)repositoryItemPictureEdit2).BeginInit();
            ((ISupportInitialize)repositoryItemPictureEdit4).BeginInit();
            ((ISupportInitialize)repositoryItemPopupContainerEdit1).BeginInit();
            ((ISupportInitialize)gridView2).BeginInit();
            this.SuspendLayout();
            //
            // wizardControl1
            //
            wizardControl1.Controls.Add(groupBox_Legend);
            wizardControl1.Controls.Add(wizardPage_Welcome);
            wizardControl1.Controls.Add(wizardPage_selectProfile);
            wizardControl1.Controls.Add(wizardPage_Summary);
            wizardControl1.Controls.Add(wizardPage_ProfileImport);
            wizardControl1.Dock = DockStyle.Fill;
            wizardControl1.Location = new Point(0, 0);
            wizardControl1.Name = "wizardControl1";
            wizardControl1.Pages.AddRange(new DevExpress.XtraWizard.BaseWizardPage[] { wizardPage_Welcome, wizardPage_selectProfile, wizardPage_ProfileImport, wizardPage_Summary });
            wizardControl1.Size = new Size(1006, 534);
            wizardControl1.Text = "";
            wizardControl1.WizardStyle = DevExpress.XtraWizard.WizardStyle.WizardAero;
            wizardControl1.CancelClick += new CancelEventHandler(wizardControl1_CancelClick);
            wizardControl1.FinishClick += new CancelEventHandler(wizardControl1_FinishClick);
            wizardControl1.NextClick += new DevExpress.XtraWizard.WizardCommandButtonClickEventHandler(wizardControl1_NextClick);
            //
            // groupBox_Legend
            //
            groupBox_Legend.Anchor = AnchorStyles.Top | AnchorStyles.Right;
            groupBox_Legend.BackColor = Color.Transparent;
            groupBox_Legend.Controls.Add(labelControl_SpecialCaracters);
            groupBox_Legend.Controls.Add(pictureBox9);
            groupBox_Legend.Controls.Add(labelControl_Error);
            groupBox_Legend.Controls.Add(labelControl_Fine);
            groupBox_Legend.Controls.Add(pictureBox8);
            groupBox_Legend.Controls.Add(pictureBox5);
            groupBox_Legend.Location = new Point(326, 41);
            groupBox_Legend.Name = "groupBox_Legend";
            groupBox_Legend.Size = new Size(658, 68);
            groupBox_Legend.TabIndex = 10;
            groupBox_Legend.TabStop = false;
            groupBox_Legend.Visible = false;
            //
            // labelControl_SpecialCaracters
            //
            labelControl_SpecialCaracters.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
            labelControl_SpecialCaracters.Location = new Point(481, 12);
            labelControl_SpecialCaracters.Name = "labelControl_SpecialCaracters";
            labelControl_SpecialCaracters.Size = new Size(138, 26);
            labelControl_SpecialCaracters.TabIndex = 3;
            labelControl_SpecialCaracters.Text = "Special caracters are not allowed!";
            //
            // pictureBox9
            //
            pictureBox9.Image = Resources.Gnome_Process_Stop_32;
            pictureBox9.Location = new Point(443, 11);
            pictureBox9.Name = "pictureBox9";
            pictureBox9.Size = new Size(32, 32);
            pictureBox9.SizeMode = PictureBoxSizeMode.AutoSize;
            pictureBox9.TabIndex = 2;
            pictureBox9.TabStop = false;
            //
            // labelControl_Error
            //
            labelControl_Error.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top;
            labelControl_Error.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap;
            labelControl_Error.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None;
            labelControl_Error.Location = new Point(241, 11);
            labelControl_Error.Name = "labelControl_Error";
            labelControl_Error.Size = new Size(196, 51);
            labelControl_Error.TabIndex = 1;
            labelControl_Error.Text = "Profile name or file still exist!";
            //
            // labelControl_Fine
            //
            labelControl_Fine.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
            labelControl_Fine.Location = new Point(44, 12);
            labelControl_Fine.Name = "labelControl_Fine";
            labelControl_Fine.Size = new Size(153, 13);
            labelControl_Fine.TabIndex = 1;
            labelControl_Fine.Text = "Everything allright!";
            //
            // pictureBox8
            //
            pictureBox8.Image = Resources.Gnome_Emblem_Important_32;
            pictureBox8.Location = new Point(203, 11);
            pictureBox8.Name = "pictureBox8";
            pictureBox8.Size = new Size(32, 32);
            pictureBox8.SizeMode = PictureBoxSizeMode.AutoSize;
            pictureBox8.TabIndex = 0;
            pictureBox8.TabStop = false;
            //
            // pictureBox5
            //
            pictureBox5.Image = Resources.Dialog_Apply_32;
            pictureBox5.Location = new Point(6, 11);
            pictureBox5.Name = "pictureBox5";
            pictureBox5.Size = new Size(32, 32);
            pictureBox5.SizeMode = PictureBoxSizeMode.AutoSize;
            pictureBox5.TabIndex = 0;
            pictureBox5.TabStop = false;
            //
            // wizardPage_Welcome
            //
            wizardPage_Welcome.AllowBack = false;
            wizardPage_Welcome.AllowNext = false;
            wizardPage_Welcome.Controls.Add(xtraScrollableControl1);
            wizardPage_Welcome.Name = "wizardPage_Welcome";
            wizardPage_Welcome.Size = new Size(946, 372);
            wizardPage_Welcome.Text = "Profile export & import";
            //
            // xtraScrollableControl1
            //
            xtraScrollableControl1.Appearance.BackColor = Color.White;
            xtraScrollableControl1.Appearance.Options.UseBackColor = true;
            xtraScrollableControl1.Controls.Add(groupBox2);
            xtraScrollableControl1.Controls.Add(groupBox1);
            xtraScrollableControl1.Dock = DockStyle.Fill;
            xtraScrollableControl1.Location = new Point(0, 0);
            xtraScrollableControl1.Name = "xtraScrollableControl1";
            xtraScrollableControl1.Size = new Size(946, 372);
            xtraScrollableControl1.TabIndex = 3;
            //
            // groupBox2
            //
            groupBox2.BackColor = Color.Transparent;
            groupBox2.Controls.Add(pictureBox2);
            groupBox2.Controls.Add(pictureBox7);
            groupBox2.Controls.Add(commandLink_Import);
            groupBox2.Location = new Point(19, 186);
            groupBox2.Name = "groupBox2";
            groupBox2.Size = new Size(884, 169);
            groupBox2.TabIndex = 2;
            groupBox2.TabStop = false;
            //
            // pictureBox2
            //
            pictureBox2.BackColor = Color.Transparent;
            pictureBox2.Image = Resources.Import_128;
            pictureBox2.Location = new Point(25, 23);
            pictureBox2.Name = "pictureBox2";
            pictureBox2.Size = new Size(128, 128);
            pictureBox2.SizeMode = PictureBoxSizeMode.AutoSize;
            pictureBox2.TabIndex = 1;
            pictureBox2.TabStop = false;
            //
            // pictureBox7
            //
            pictureBox7.BackColor = Color.Transparent;
            pictureBox7.Image = Resources.Gnome_System_Users_64;
            pictureBox7.Location = new Point(269, 56);
            pictureBox7.Name = "pictureBox7";
            pictureBox7.Size = new Size(64, 64);
            pictureBox7.SizeMode = PictureBoxSizeMode.AutoSize;
            pictureBox7.TabIndex = 1;
            pictureBox7.TabStop = false;
            //
            // commandLink_Import
            //
            commandLink_Import.BackColor = Color.White;
            commandLink_Import.Description = null;
            commandLink_Import.FlatStyle = FlatStyle.System;
            commandLink_Import.Location = new Point(390, 56);
            commandLink_Import.Name = "commandLink_Import";
            commandLink_Import.Size = new Size(355, 64);
            commandLink_Import.TabIndex = 0;
            commandLink_Import.TabStop = false;
            commandLink_Import.Text = "Import profiles";
            commandLink_Import.UseVisualStyleBackColor = false;
            commandLink_Import.Click += new System.EventHandler(commandLink_Import_Click);
            //
            // groupBox1
            //
            groupBox1.BackColor = Color.Transparent;
            groupBox1.Controls.Add(pictureBox1);
            groupBox1.Controls.Add(pictureBox3);
            groupBox1.Controls.Add(pictureBox6);
            groupBox1.Controls.Add(commandLink_ExportOne);
            groupBox1.Controls.Add(commandLink_Export);
            groupBox1.Location = new Point(19, 8);
            groupBox1.Name = "groupBox1";
            groupBox1.Size = new Size(884, 169);
            groupBox1.TabIndex = 2;
            groupBox1.TabStop = false;
            //
            // pictureBox1
            //
            pictureBox1.BackColor = Color.Transparent;
            pictureBox1.Image = Resources.Export_128;
            pictureBox1.Location = new Point(25, 23);
            pictureBox1.Name = "pictureBox1";
            pictureBox1.Size = new Size(128, 128);
            pictureBox1.SizeMode = PictureBoxSizeMode.AutoSize;
            pictureBox1.TabIndex = 1;
            pictureBox1.TabStop = false;
            //
            // pictureBox3
            //
            pictureBox3.BackColor = Color.Transparent;
            pictureBox3.Image = Resources.Gnome_Stock_Person_641;
            pictureBox3.Location = new Point(269, 20);
            pictureBox3.Name = "pictureBox3";
            pictureBox3.Size = new Size(64, 64);
            pictureBox3.SizeMode = PictureBoxSizeMode.AutoSize;
            pictureBox3.TabIndex = 1;
            pictureBox3.TabStop = false;
            //
            // pictureBox6
            //
            pictureBox6.BackColor = Color.Transparent;
            pictureBox6.Image = Resources.Gnome_System_Users_64;
            pictureBox6.Location = new Point(269, 94);
            pictureBox6.Name = "pictureBox6";
            pictureBox6.Size = new Size(64, 64);
            pictureBox6.SizeMode = PictureBoxSizeMode.AutoSize;
            pictureBox6.TabIndex = 1;
            pictureBox6.TabStop = false;
            //
            // commandLink_ExportOne
            //
            commandLink_ExportOne.BackColor = Color.White;
            commandLink_ExportOne.Description = null;
            commandLink_ExportOne.FlatStyle = FlatStyle.System;
            commandLink_ExportOne.Location = new Point(390, 20);
            commandLink_ExportOne.Name = "commandLink_ExportOne";
            commandLink_ExportOne.Size = new Size(355, 64);
            commandLink_ExportOne.TabIndex = 0;
            commandLink_ExportOne.TabStop = false;
            commandLink_ExportOne.Text = "Export one profile";
            commandLink_ExportOne.UseVisualStyleBackColor = false;
            commandLink_ExportOne.Click += new System.EventHandler(commandLink_ExportOne_Click);
            //
            // commandLink_Export
            //
            commandLink_Export.BackColor = Color.White;
            commandLink_Export.Description = null;
            commandLink_Export.FlatStyle = FlatStyle.System;
            commandLink_Export.Location = new Point(390, 94);
            commandLink_Export.Name = "commandLink_Export";
            commandLink_Export.Size = new Size(355, 64);
            commandLink_Export.TabIndex = 0;
            commandLink_Export.TabStop = false;
            commandLink_Export.Text = "Export all profiles";
            commandLink_Export.UseVisualStyleBackColor = false;
            commandLink_Export.Click += new System.EventHandler(commandLink_Export_Click);
            //
            // wizardPage_selectProfile
            //
            wizardPage_selectProfile.AllowBack = false;
            wizardPage_selectProfile.Controls.Add(lstProfiles);
            wizardPage_selectProfile.Name = "wizardPage_selectProfile";
            wizardPage_selectProfile.Size = new Size(946, 372);
            wizardPage_selectProfile.Text = "Select profile to export";
            //
            // lstProfiles
            //
            lstProfiles.Location = new Point(29, 18);
            lstProfiles.Name = "lstProfiles";
            lstProfiles.Size = new Size(889, 332);
            lstProfiles.TabIndex = 7;
            //
            // wizardPage_Summary
            //
            wizardPage_Summary.AllowBack = false;
            wizardPage_Summary.Controls.Add(xtraTabControl1);
            wizardPage_Summary.Name = "wizardPage_Summary";
            wizardPage_Summary.Size = new Size(946, 372);
            wizardPage_Summary.Text = "Summary";
            //
            // xtraTabControl1
            //
            xtraTabControl1.Dock = DockStyle.Fill;
            xtraTabControl1.Location = new Point(0, 0);
            xtraTabControl1.Name = "xtraTabControl1";
            xtraTabControl1.SelectedTabPage = xtraTabPage1;
            xtraTabControl1.Size = new Size(946, 372);
            xtraTabControl1.TabIndex = 0;
            xtraTabControl1.TabPages.AddRange(new DevExpress.XtraTab.XtraTabPage[] { xtraTabPage1, xtraTabPage2, xtraTabPage3 });
            //
            // xtraTabPage1
            //
            xtraTabPage1.Controls.Add(pictureBox_ImpExp);
            xtraTabPage1.Controls.Add(labelControl_Path);
            xtraTabPage1.Controls.Add(labelControl_ClickFinish);
            xtraTabPage1.Controls.Add(labelControl_Location);
            xtraTabPage1.Controls.Add(labelControl_Op);
            xtraTabPage1.Controls.Add(labelControl_Operation);
            xtraTabPage1.Name = "xtraTabPage1";
            xtraTabPage1.Size = new Size(940, 346);
            xtraTabPage1.Text = "xtraTabPage1";
            //
            // pictureBox_ImpExp
            //
            pictureBox_ImpExp.BackColor = Color.Transparent;
            pictureBox_ImpExp.Image = Resources.Export_128;
            pictureBox_ImpExp.Location = new Point(46, 72);
            pictureBox_ImpExp.Name = "pictureBox_ImpExp";
            pictureBox_ImpExp.Size = new Size(128, 128);
            pictureBox_ImpExp.SizeMode = PictureBoxSizeMode.AutoSize;
            pictureBox_ImpExp.TabIndex = 2;
            pictureBox_ImpExp.TabStop = false;
            //
            // labelControl_Path
            //
            labelControl_Path.Appearance.Font = new Font("Tahoma", 12f);
            labelControl_Path.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
            labelControl_Path.Location = new Point(362, 155);
            labelControl_Path.Name = "labelControl_Path";
            labelControl_Path.Size = new Size(542, 19);
            labelControl_Path.TabIndex = 0;
            labelControl_Path.Text = "path";
            //
            // labelControl_ClickFinish
            //
            labelControl_ClickFinish.Appearance.Font = new Font("Tahoma", 12f);
            labelControl_ClickFinish.Location = new Point(221, 217);
            labelControl_ClickFinish.Name = "labelControl_ClickFinish";
            labelControl_ClickFinish.Size = new Size(290, 19);
            labelControl_ClickFinish.TabIndex = 0;
            labelControl_ClickFinish.Text = "Click on finish to complete the operation!";
            //
            // labelControl_Location
            //
            labelControl_Location.Appearance.Font = new Font("Tahoma", 12f);
            labelControl_Location.Location = new Point(221, 155);
            labelControl_Location.Name = "labelControl_Location";
            labelControl_Location.Size = new Size(65, 19);
            labelControl_Location.TabIndex = 0;
            labelControl_Location.Text = "Location:";
            //
            // labelControl_Op
            //
            labelControl_Op.Appearance.Font = new Font("Tahoma", 12f);
            labelControl_Op.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
            labelControl_Op.Location = new Point(362, 89);
            labelControl_Op.Name = "labelControl_Op";
            labelControl_Op.Size = new Size(542, 19);
            labelControl_Op.TabIndex = 0;
            labelControl_Op.Text = "Export";
            //
            // labelControl_Operation
            //
            labelControl_Operation.Appearance.Font = new Font("Tahoma", 12f);
            labelControl_Operation.Location = new Point(221, 89);
            labelControl_Operation.Name = "labelControl_Operation";
            labelControl_Operation.Size = new Size(76, 19);
            labelControl_Operation.TabIndex = 0;
            labelControl_Operation.Text = "Operation:";
            //
            // xtraTabPage2
            //
            xtraTabPage2.Controls.Add(pictureBox4);
            xtraTabPage2.Controls.Add(labelControl_Running);
            xtraTabPage2.Name = "xtraTabPage2";
            xtraTabPage2.Size = new Size(940, 346);
            xtraTabPage2.Text = "xtraTabPage2";
            //
            // pictureBox4
            //
            pictureBox4.BackColor = Color.Transparent;
            pictureBox4.Image = Resources.ani_loading;
            pictureBox4.Location = new Point(316, 146);
            pictureBox4.Name = "pictureBox4";
            pictureBox4.Size = new Size(32, 32);
            pictureBox4.SizeMode = PictureBoxSizeMode.Zoom;
            pictureBox4.TabIndex = 3;
            pictureBox4.TabStop = false;
            //
            // labelControl_Running
            //
            labelControl_Running.Appearance.Font = new Font("Tahoma", 10f);
            labelControl_Running.Location = new Point(374, 154);
            labelControl_Running.Name = "labelControl_Running";
            labelControl_Running.Size = new Size(201, 16);
            labelControl_Running.TabIndex = 2;
            labelControl_Running.Text = "Please wait. Perfoming operation...";
            //
            // xtraTabPage3
            //
            xtraTabPage3.Controls.Add(pictureBox_Op);
            xtraTabPage3.Controls.Add(labelControl_Completed);
            xtraTabPage3.Name = "xtraTabPage3";
            xtraTabPage3.Size = new Size(940, 346);
            xtraTabPage3.Text = "xtraTabPage3";
            //
            // pictureBox_Op
            //
            pictureBox_Op.Image = Resources.Gnome_Process_Stop_64;
            pictureBox_Op.Location = new Point(240, 129);
            pictureBox_Op.Name = "pictureBox_Op";
            pictureBox_Op.Size = new Size(85, 79);
            pictureBox_Op.SizeMode = PictureBoxSizeMode.Zoom;
            pictureBox_Op.TabIndex = 2;
            pictureBox_Op.TabStop = false;
            //
            // labelControl_Completed
            //
            labelControl_Completed.Appearance.Font = new Font("Tahoma", 12f);
            labelControl_Completed.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
            labelControl_Completed.Location = new Point(344, 153);
            labelControl_Completed.Name = "labelControl_Completed";
            labelControl_Completed.Size = new Size(558, 19);
            labelControl_Completed.TabIndex = 1;
            labelControl_Completed.Text = "Operation succesfully completed!";
            //
            // wizardPage_ProfileImport
            //
            wizardPage_ProfileImport.AllowBack = false;
            wizardPage_ProfileImport.Controls.Add(gridControl1);
            wizardPage_ProfileImport.Name = "wizardPage_ProfileImport";
            wizardPage_ProfileImport.Size = new Size(946, 372);
            wizardPage_ProfileImport.Text = "Profiles to import";
            //
            // gridControl1
            //
            gridControl1.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            gridControl1.DataSource = importEntryBindingSource;
            gridControl1.Location = new Point(0, 12);
            gridControl1.MainView = gridView1;
            gridControl1.Name = "gridControl1";
            gridControl1.RepositoryItems.AddRange(new DevExpress.XtraEditors.Repository.RepositoryItem[] { repositoryItemCheckEdit1, repositoryItemPictureEdit1, repositoryItemTextEdit1, repositoryItemTextEdit2, repositoryItemPictureEdit2, repositoryItemPictureEdit3, repositoryItemPictureEdit4, repositoryItemPopupContainerEdit1 });
            gridControl1.Size = new Size(946, 360);
            gridControl1.TabIndex = 0;
            gridControl1.ViewCollection.AddRange(new DevExpress.XtraGrid.Views.Base.BaseView[] { gridView1, gridView2 });
            //
            // importEntryBindingSource
            //
            importEntryBindingSource.DataSource = typeof(ImportEntry);
            //
            // gridView1
            //
            gridView1.Columns.AddRange(new DevExpress.XtraGrid.Columns.GridColumn[] { colSelected, colName, colNameExists });
            gridView1.GridControl = gridControl1;
            gridView1.Name = "gridView1";
            gridView1.OptionsCustomization.AllowColumnMoving = false;
            gridView1.OptionsCustomization.AllowSort = false;
            gridView1.OptionsMenu.EnableColumnMenu = false;
            gridView1.OptionsMenu.EnableFooterMenu = false;
            gridView1.OptionsMenu.EnableGroupPanelMenu = false;
            gridView1.OptionsView.RowAutoHeight = true;
            gridView1.OptionsView.ShowGroupPanel = false;
            gridView1.RowHeight = 2;
            //
            // colSelected
            //
            colSelected.FieldName = "Selected";
            colSelected.Name = "colSelected";
            colSelected.Visible = true;
            colSelected.VisibleIndex = 0;
            colSelected.Width = 210;
            //
            // colName
            //
            colName.FieldName = "Name";
            colName.Name = "colName";
            colName.Visible = true;
            colName.VisibleIndex = 1;
            colName.Width = 539;
            //
            // colNameExists
            //
            colNameExists.ColumnEdit = repositoryItemPictureEdit3;
            colNameExists.FieldName = "NameExists";
            colNameExists.Name = "colNameExists";
            colNameExists.Visible = true;
            colNameExists.VisibleIndex = 2;
            colNameExists.Width = 176;
            //
            // repository items
            //
            repositoryItemPictureEdit3.Name = "repositoryItemPictureEdit3";
            repositoryItemCheckEdit1.AutoHeight = false;
            repositoryItemCheckEdit1.Name = "repositoryItemCheckEdit1";
            repositoryItemPictureEdit1.Name = "repositoryItemPictureEdit1";
            repositoryItemTextEdit1.AutoHeight = false;
            repositoryItemTextEdit1.Name = "repositoryItemTextEdit1";
            repositoryItemTextEdit2.AutoHeight = false;
            repositoryItemTextEdit2.Name = "repositoryItemTextEdit2";
            repositoryItemPictureEdit2.Name = "repositoryItemPictureEdit2";
            repositoryItemPictureEdit4.Name = "repositoryItemPictureEdit4";
            repositoryItemPopupContainerEdit1.AutoHeight = false;
            repositoryItemPopupContainerEdit1.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] { new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo) });
            repositoryItemPopupContainerEdit1.Name = "repositoryItemPopupContainerEdit1";
            //
            // gridView2
            //
            gridView2.GridControl = gridControl1;
            gridView2.Name = "gridView2";
            //
            // saveFileDialog
            //
            saveFileDialog.FileName = "Profiles.zip";
            saveFileDialog.Filter = "Zip|*.zip";
            //
            // openFileDialog
            //
            openFileDialog.Filter = "Zip|*.zip";
            //
            // backgroundWorker
            //
            backgroundWorker.DoWork += new DoWorkEventHandler(backgroundWorker_DoWork);
            backgroundWorker.RunWorkerCompleted += new RunWorkerCompletedEventHandler(backgroundWorkerRunWorkerCompleted);
            //
            // ImpExp
            //
            this.AutoScaleDimensions = new SizeF(6f, 13f);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.Controls.Add(wizardControl1);
            this.Name = "ImpExp";
            this.Size = new Size(1006, 534);
            this.Load += new System.EventHandler(ImpExp_Load);
            ((ISupportInitialize)wizardControl1).EndInit();
            wizardControl1.ResumeLayout(false);
            groupBox_Legend.ResumeLayout(false);
            groupBox_Legend.PerformLayout();
            ((ISupportInitialize)pictureBox9).EndInit();
            ((ISupportInitialize)pictureBox8).EndInit();
            ((ISupportInitialize)pictureBox5).EndInit();
            wizardPage_Welcome.ResumeLayout(false);
            xtraScrollableControl1.ResumeLayout(false);
            groupBox2.ResumeLayout(false);
            groupBox2.PerformLayout();
            ((ISupportInitialize)pictureBox2).EndInit();
            ((ISupportInitialize)pictureBox7).EndInit();
            groupBox1.ResumeLayout(false);
            groupBox1.PerformLayout();
            ((ISupportInitialize)pictureBox1).EndInit();
            ((ISupportInitialize)pictureBox3).EndInit();
            ((ISupportInitialize)pictureBox6).EndInit();
            wizardPage_selectProfile.ResumeLayout(false);
            ((ISupportInitialize)lstProfiles).EndInit();
            wizardPage_Summary.ResumeLayout(false);
            ((ISupportInitialize)xtraTabControl1).EndInit();
            xtraTabControl1.ResumeLayout(false);
            xtraTabPage1.ResumeLayout(false);
            xtraTabPage1.PerformLayout();
            ((ISupportInitialize)pictureBox_ImpExp).EndInit();
            xtraTabPage2.ResumeLayout(false);
            xtraTabPage2.PerformLayout();
            ((ISupportInitialize)pictureBox4).EndInit();
            xtraTabPage3.ResumeLayout(false);
            ((ISupportInitialize)pictureBox_Op).EndInit();
            wizardPage_ProfileImport.ResumeLayout(false);
            ((ISupportInitialize)gridControl1).EndInit();
            ((ISupportInitialize)importEntryBindingSource).EndInit();
            ((ISupportInitialize)gridView1).EndInit();
            ((ISupportInitialize)repositoryItemPictureEdit3).EndInit();
            ((ISupportInitialize)repositoryItemCheckEdit1).EndInit();
            ((ISupportInitialize)repositoryItemPictureEdit1).EndInit();
            ((ISupportInitialize)repositoryItemTextEdit1).EndInit();
            ((ISupportInitialize)repositoryItemTextEdit2).EndInit();
            ((ISupportInitialize)repositoryItemPictureEdit2).EndInit();
            ((ISupportInitialize)repositoryItemPictureEdit4).EndInit();
            ((ISupportInitialize)repositoryItemPopupContainerEdit1).EndInit();
            ((ISupportInitialize)gridView2).EndInit();
            this.ResumeLayout(false);
        }
    }
}
