/*
 * Drives a four-page profile-creation wizard: the constructor localizes the texts, fills the
 * currency list and the avatar picker, and the Next handler checks the profile page and copies the
 * chosen settings into the summary labels. Finish hides the summary behind a "running" tab, locks
 * the navigation buttons and starts a background worker that builds a Profile, registers it with
 * DBManager and saves the profile list. The shared running flag, guarded by a lock on the form,
 * blocks a second Finish and any attempt to close the form until the worker's completion handler
 * clears it. On success the form hides, opens Wizard2 modally and ends with DialogResult.OK; on
 * failure it shows the error and ends with Cancel.
 */
#region Using Directives

using System;
using System.Collections.Generic;
using System.IO;
using System.Text.RegularExpressions;
using Obrotia.Configuration;
using Obrotia.MoneyManager.BO;
using Obrotia.MoneyManager.DAL;
using Obrotia.MoneyManager.Properties;
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.ViewInfo;
using System.Drawing;
using DevExpress.Utils;
using DevExpress.XtraEditors.Registrator;
using DevExpress.XtraEditors.Serializing;
using DevExpress.XtraEditors.DXErrorProvider;
using System.Windows.Forms;
using System.ComponentModel;
using AbCommons.Internet;
using System.Globalization;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraWizard;
using Vista_Api;
using System.Diagnostics;

#endregion 

namespace Obrotia.MoneyManager.Wizard
{
    public partial class StartWizard : DevExpress.XtraEditors.XtraForm
    {
        #region Constructors

        /// <summary>
        /// Initializes a new instance of the <see cref="StartWizard"/> class.
        /// </summary>
        public StartWizard()
        {
            // The designer setup must run first, because every later step reads or changes the
            // controls it creates.
            InitializeComponent();

            // The intro link is hidden by the designer, so it is shown here only when an internet
            // connection is reported.
            if(InternetTools.IsOnline())
                commandLink_Intro.Visible = true;

            // The finish page's tab control is used only to switch between the summary and the
            // progress view in code, so its headers are hidden.
            xtraTabControl_Finish.ShowTabHeader = DevExpress.Utils.DefaultBoolean.False;

            // The profile folder is created up front so the save dialog can start in it and later
            // existence checks have a real folder to look in.
            if (!Directory.Exists(Config.ProfileFolder))
                Directory.CreateDirectory(Config.ProfileFolder);

            saveFileDialog1.InitialDirectory = Config.ProfileFolder;

            RefreshData();

            // The three-letter ISO currency code of the current culture's region, for example
            // "EUR" for a German culture, picks the preselected currency.
            string isoCure = (new RegionInfo(CultureInfo.CurrentCulture.LCID).ISOCurrencySymbol);

            int i = 0;
            int selectionIndex = 0;

            // Each currency is added in list order, so a combo index equals its position in this
            // list.
            List<Currency> l=DBManager.Instance.GetCurrencies();
            foreach (Currency cur in l)
            {
                // If several currencies share the code, the last one wins; if none matches,
                // selectionIndex stays 0 and the first currency is preselected.
                if (cur.Code == isoCure)
                {
                    selectionIndex = i;
                }
                comboBoxEdit_Currency.Properties.Items.Add(cur);
                i++;
            }

            comboBoxEdit_Currency.SelectedIndex = selectionIndex;

            // Runs after the currency setup; the avatar combo is filled from the image list and
            // its DrawItem and MeasureItem handlers read the same imageList1.
            LoadImages( ); 

        }
        #endregion

        /// <summary>
        /// Avatar index copied from the combo on the UI thread in the Finish handler, so the
        /// background worker reads a fixed value instead of the control; -1 means no avatar chosen.
        /// </summary>
        private int imageIndex = -1;
      
        /// <summary>
        /// Fills the avatar combo with one item per image and switches it to owner drawing, so each
        /// entry is painted as its image by comboBox1_DrawItem using the item index.
        /// </summary>
        private void LoadImages( )
        {
            imageList1 = AvatarImageList.getList();
            // With no image list the combo stays empty, its SelectedIndex stays -1 and that value
            // later becomes the profile's image number.
            if (imageList1 != null)
            {
                var strArr = new string[imageList1.Images.Count];
                for (int i = 0; i < imageList1.Images.Count; i++)
                {
                    // The text of each item is only a placeholder so the item count matches the
                    // image count; what is shown comes from the image at the same index.
                    strArr[i] = imageList1.Images[i].ToString();
                }
                comboBox1.Items.AddRange(strArr);

                comboBox1.DropDownStyle = ComboBoxStyle.DropDownList;
                // OwnerDrawVariable makes the combo raise MeasureItem for each item as well as
                // DrawItem, so both handlers below take part.
                comboBox1.DrawMode = DrawMode.OwnerDrawVariable;
                comboBox1.ItemHeight = imageList1.ImageSize.Height;
                // The combo is made 26 pixels wider than one avatar image.
                comboBox1.Width = imageList1.ImageSize.Width + 26;
                comboBox1.MaxDropDownItems = 6;
                // With more than one image a random avatar is preselected; with exactly one, index
                // 0 is used; with an empty list the else branch sets index 0 on an empty combo.
                if (comboBox1.Items.Count > 1)
                {
                  comboBox1.SelectedIndex = Random(0, comboBox1.Items.Count-1);
                }
                else
                    comboBox1.SelectedIndex = 0;
            }
        }

        /// <summary>
        /// Returns a value from System.Random.Next, where min is inclusive and max is exclusive; a
        /// new generator is created on every call.
        /// </summary>
        private int Random(int min, int max)
        {
            Random ran = new Random();
            return ran.Next(min, max);

        }


        /// <summary>
        /// Replaces the designer texts with translations from the configured language, each lookup
        /// passing an English text used as the fallback when the key has no translation.
        /// </summary>
        private void RefreshData()
        {
            this.Text = Config.Language.GetTranslation("Wizard.Title", "Profile Wizard");

            welcomeWizardPage.Text = Config.Language.GetTranslation("Wizard.WelcomePageHeader", "Welcome");
            labelControl_Welcome.Text = Config.Language.GetTranslation("Wizard.WelcomePageText", "Welcome to the profile wizard. " +
                                                                                                "\r\n It will help you to create a new profile and adapt it to your needs.");
            // The wizard's button captions are set here as well, so Finish reads "Create profile"
            // by default.
            this.wizardControl1.NextText = Config.Language.GetTranslation("Wizard.Next", "&Next >");
            this.wizardControl1.CancelText = Config.Language.GetTranslation("Wizard.Cancel", "Cancel");
            this.wizardControl1.FinishText = Config.Language.GetTranslation("Wizard.Finish", "Create profile");

            wizardPage_Userdata.Text = Config.Language.GetTranslation("Wizard.UserdataHeader", "Profile Data");
            labelControl_ProfileName.Text = Config.Language.GetTranslation("CreateProfile.lblProfileName", "Profile Name");
            labelControl_Password.Text = Config.Language.GetTranslation("CreateProfile.lblPassword", "Password");
            labelControl_Password2.Text = Config.Language.GetTranslation("CreateProfile.lblPasswordVerify", "Verify Password");
            checkEdit_Password.Text = Config.Language.GetTranslation("CreateProfile.chkHasPassword", "Use Password");
            labelControl_EnterProfileData.Text = Config.Language.GetTranslation("Wizard.EnterProfileData", "Please enter a profile name and " +
                                                                                                            "possibly a password!");

            wizardPage_ProfileSettings.Text =Config.Language.GetTranslation("Wizard.ProfileSettings", "Profile Settings");
            labelControl_Currency.Text = Config.Language.GetTranslation("CreateProfile.lblCurrency", "Default Currency");
            labelControl_ChooseCurrency.Text = Config.Language.GetTranslation("Wizard.ChooseCurrency", "Please choose your default currency.");
            checkEdit_Default.Text = Config.Language.GetTranslation("CreateProfile.chkDefaultProfile", "Use this profile as default?");
            labelControl_Default.Text = Config.Language.GetTranslation("Wizard.DefaultDescription", "Default profiles will be loaded automatically at start.");

            completionWizardPage1.Text = Config.Language.GetTranslation("Wizard.Summary", "Summary");
            // The summary's caption labels reuse the keys of the profile-data page, so one
            // translation serves both places.
            labelControl_SumPN.Text = Config.Language.GetTranslation("CreateProfile.lblProfileName", "Profile Name");
            labelControl_SumPW.Text = Config.Language.GetTranslation("Wizard.PWUse", "Password Use");
            labelControl_SumPF.Text = Config.Language.GetTranslation("CreateProfile.lblProfilePath", "Profile File");
            labelControl_SumDC.Text = Config.Language.GetTranslation("CreateProfile.lblCurrency", "Default Currency");        
            labelControl_SumDP.Text = Config.Language.GetTranslation("Wizard.DefaultProfile", "Default Profile");

            labelControl_Running.Text = Config.Language.GetTranslation("CreateProfile.pblCreatingProfile", "Please wait. Creating Profile...");

            labelControl_Avatar.Text = Config.Language.GetTranslation("Wizard.AvatarSelection", "Please select an avatar!");

            commandLink_Intro.Text = Config.Language.GetTranslation("Wizard.ShowIntro", "Show Intro");
        }

        #region UI events

        /// <summary>
        /// Runs before the wizard moves on; it validates the profile page or fills the summary, and
        /// every check adds to the same error provider so all problems show at once.
        /// </summary>
        private void wizardControl1_NextClick(object sender, WizardCommandButtonClickEventArgs e)
        {
            // Errors from earlier clicks or edits are cleared, so only the checks below decide
            // whether the page may be left.
            dxErrorProvider1.ClearErrors();
            if (wizardControl1.SelectedPage == wizardPage_Userdata)
            {
                //check profile name
                if (textEdit_ProfileName.Text.Length>0)
                {
                // The name may contain only word characters and whitespace: "My Budget 2" passes,
                // "A/B" or "x.y" fails.
                if (!new Regex(@"^[\w\s]+$", RegexOptions.Singleline).IsMatch(textEdit_ProfileName.Text))
                {
                    dxErrorProvider1.SetError(textEdit_ProfileName, Config.Language.GetTranslation("CreateProfile.SpecialCharacters", "Special characters are not allowed!"));
                }
                // check profile name exist
                foreach (Profile prof in DBManager.Instance.Profiles)
                {
                    // The comparison ignores case under the current culture, so "home" clashes
                    // with an existing "Home".
                    if (prof.Name.Equals(textEdit_ProfileName.Text, StringComparison.CurrentCultureIgnoreCase))
                    {
                        dxErrorProvider1.SetError(textEdit_ProfileName, Config.Language.GetTranslation("Wizard.ProfileNameExists", "The profile name already exists"));
                    }
                }
                }else
                {
                    dxErrorProvider1.SetError(textEdit_ProfileName, Config.Language.GetTranslation("Wizard.ProfileNameError", "Please enter a profile name"));
                } 

                //check if password checkBox is checked => check if Password1 == Password2 => show error
                //check if password checkBox is checked => empty password is not allowed
                if (checkEdit_Password.Checked)
                {
                    // Password checks run only while "Use Password" is ticked; a mismatch is
                    // reported first and the empty-password error only when both fields agree.
                    if (textEdit_Pw1.Text != textEdit_Pw2.Text)
                    {
                        dxErrorProvider1.SetError(textEdit_Pw1, Config.Language.GetTranslation("Wizard.PassowordsNotSame", "Verified password incorrect!"));
                        dxErrorProvider1.SetError(textEdit_Pw2, Config.Language.GetTranslation("Wizard.PassowordsNotSame", "Verified password incorrect!"));
                    }
                    else if(textEdit_Pw1.Text.Length<=0 || textEdit_Pw2.Text.Length<=0)
                    {
                        dxErrorProvider1.SetError(textEdit_Pw1,Config.Language.GetTranslation("Wizard.NoPasswordSet","Empty password is not allowed!"));
                        dxErrorProvider1.SetError(textEdit_Pw2, Config.Language.GetTranslation("Wizard.NoPasswordSet","Empty password is not allowed!"));
                    }
                }


                // check profilefile (Appdata+Profil.profile) exist
                string default_path = Config.ProfileFolder;
                // The file is expected at ProfileFolder\Name\Name.profile, for example
                // ProfileFolder\Home\Home.profile for the name "Home".
                default_path = Path.Combine(default_path, textEdit_ProfileName.Text);
                default_path = Path.Combine(default_path, textEdit_ProfileName.Text + ".profile");
                if (File.Exists(default_path))
                {
                        dxErrorProvider1.SetError(textEdit_ProfileName, Config.Language.GetTranslation("Wizard.ProfileFileExists", "A file still exists on this path!"));
                }
            }
            
            // Leaving the settings page means the summary page comes next, so its labels are
            // filled from the choices made so far.
            if (wizardControl1.SelectedPage == wizardPage_ProfileSettings)
            {
                labelControl_SumName.Text = textEdit_ProfileName.Text;
                
                //get password text
                if (checkEdit_Password.Checked)
                {
                    labelControl_SumPWUse.Text = Config.Language.GetTranslation("Wizard.Enabled", "Enabled");
                }
                else
                {
                    labelControl_SumPWUse.Text = Config.Language.GetTranslation("Wizard.Disabeld", "Disabled");
                }
                // get file path text
                string default_path = Config.ProfileFolder;
                default_path = Path.Combine(default_path, textEdit_ProfileName.Text);
                default_path = Path.Combine(default_path, textEdit_ProfileName.Text + ".profile");
                // The summary shows the full path built from the profile folder, in the same
                // Name\Name.profile form as the check above.
                labelControl_SumFile.Text = default_path;
                //get currency text
                try
                {
                // If nothing is selected the as-cast yields null, the Name access throws, and the
                // catch shows an empty currency.
                labelControl_SumCurrency.Text = (comboBoxEdit_Currency.SelectedItem as Currency).Name;
                }
                catch (Exception)
                {
                    labelControl_SumCurrency.Text = "";
                }

                //get profile import text
                if (checkEdit_Default.Checked)
                {
                    labelControl_SumDefaultProfile.Text = Config.Language.GetTranslation("Wizard.Yes", "Yes");
                }
                else
                {
                    labelControl_SumDefaultProfile.Text = Config.Language.GetTranslation("Wizard.No", "No");
                }

                // The avatar at the combo's selected index is shown in the summary; when no image
                // is returned for that index the picture is cleared.
                if (AvatarImageList.getImage(comboBox1.SelectedIndex) != null)
                {
                    pictureBox_Avatar.Image = AvatarImageList.getImage(comboBox1.SelectedIndex);
                }
                else
                {
                    pictureBox_Avatar.Image = null;
                }
            }
            
            
            // cancel next click if error
            if (this.dxErrorProvider1.HasErrors)
            {
                // Handled set to true stops the wizard from switching pages, so the user stays on
                // the page with the marked fields.
                e.Handled = true;
            }
        }

        //check if profilname exists and check illegal characters for profilwame
        private void textEdit_ProfileName_EditValueChanged(object sender, EventArgs e)
        {
            // All errors on the form are cleared first, so an edit here also drops any password
            // errors until those fields change again.
            dxErrorProvider1.ClearErrors();
            if (!string.IsNullOrEmpty(textEdit_ProfileName.Text))
            {
                // Same rule as in the Next handler; on a bad character the method returns at once
                // and skips the duplicate checks.
                Regex filter = new Regex(@"^[\w\s]+$", RegexOptions.Singleline);
                if (!filter.IsMatch(textEdit_ProfileName.Text))
                {
                    dxErrorProvider1.SetError(textEdit_ProfileName, Config.Language.GetTranslation("CreateProfile.SpecialCharacters", "Special characters are not allowed!"));
                    return;
                }
                try
                {
                    // With existing profiles each one is compared by name, and the file-existence
                    // check also runs for each profile in the loop; with none, only the file check
                    // runs.
                    if (DBManager.Instance.Profiles.Count > 0)
                    {
                        foreach (Profile prof in DBManager.Instance.Profiles)
                        {
                            if (prof.Name.Equals(textEdit_ProfileName.Text, StringComparison.CurrentCultureIgnoreCase))
                            {
                                dxErrorProvider1.SetError(textEdit_ProfileName, Config.Language.GetTranslation("Wizard.ProfileNameExists", "The profile name already exists"));
                                return;
                            }

                            string default_path = Config.ProfileFolder;
                            default_path = Path.Combine(default_path, textEdit_ProfileName.Text);
                            default_path = Path.Combine(default_path, textEdit_ProfileName.Text + ".profile");
                            if (File.Exists(default_path))
                            {
                                dxErrorProvider1.SetError(textEdit_ProfileName, Config.Language.GetTranslation("Wizard.ProfileFileExists", "The file already exists"));
                                return;
                            }
                        }
                    }
                    else
                    {
                        string default_path = Config.ProfileFolder;
                        default_path = Path.Combine(default_path, textEdit_ProfileName.Text);
                        default_path = Path.Combine(default_path, textEdit_ProfileName.Text + ".profile");
                        if (File.Exists(default_path))
                        {
                            dxErrorProvider1.SetError(textEdit_ProfileName, Config.Language.GetTranslation("Wizard.ProfileFileExists", "The file already exists"));
                            return;
                        }
                    }

                }
                catch (ArgumentException aex)
                {
                    // Any ArgumentException raised by the path building or checks is shown as the
                    // name field's error instead of escaping the event.
                    dxErrorProvider1.SetError(textEdit_ProfileName, aex.Message);
                }
            }
        }

        /// <summary>
        /// Shared by both password boxes; it re-checks on each keystroke whether the two texts
        /// match and are non-empty, with the mismatch message taking precedence.
        /// </summary>
        private void textEdit_Pw_EditValueChanged(object sender, EventArgs e)
        {        
            // This clears every error on the form, including a name error set by the name handler.
            dxErrorProvider1.ClearErrors();
            if (textEdit_Pw1.Text != textEdit_Pw2.Text)
            {
                dxErrorProvider1.SetError(textEdit_Pw1, Config.Language.GetTranslation("Wizard.PassowordsNotSame", "Verified password incorrect!"));
                dxErrorProvider1.SetError(textEdit_Pw2, Config.Language.GetTranslation("Wizard.PassowordsNotSame", "Verified password incorrect!"));
            }
            else if (textEdit_Pw1.Text.Length <= 0 || textEdit_Pw2.Text.Length <= 0)
            {
                dxErrorProvider1.SetError(textEdit_Pw1, Config.Language.GetTranslation("Wizard.NoPasswordSet", "Empty password is not allowed!"));
                dxErrorProvider1.SetError(textEdit_Pw2, Config.Language.GetTranslation("Wizard.NoPasswordSet", "Empty password is not allowed!"));
            }
        }

        /// <summary>
        /// Ticking or clearing "Use Password" enables or disables the whole panel holding both
        /// password boxes and their labels.
        /// </summary>
        private void checkEdit_Password_CheckStateChanged(object sender, EventArgs e)
        {
            // Errors are cleared so password errors do not remain on fields that become disabled.
            dxErrorProvider1.ClearErrors();
            //enable/disable password fields
            if (checkEdit_Password.Checked)
            {
                panelControl_PW.Enabled = true;
            }
            else
            {
                panelControl_PW.Enabled = false;
            }
        }

        /// <summary>
        /// Supplies the Important resource icon for errors raised with ErrorType.User1; other error
        /// types keep the provider's default icon.
        /// </summary>
        private void DXErrorProvider_GetErrorIcon(GetErrorIconEventArgs e)
        {
            if (e.ErrorType == ErrorType.User1)
            {
                e.ErrorIcon = Resources.Important;
            }
        }

        #endregion 

        /// <summary>
        /// True from the moment Finish starts the worker until the completion handler runs; read by
        /// the Finish and closing handlers.
        /// </summary>
        private bool running = false;
        /// <summary>
        /// Avatar images loaded once in LoadImages; null when AvatarImageList returns none, which
        /// the draw and measure handlers check for.
        /// </summary>
        private ImageList imageList1;

        /// <summary>
        /// Starts profile creation once: the lock and the running flag make a second click while
        /// the worker runs do nothing.
        /// </summary>
        private void wizardControl1_FinishClick(object sender, CancelEventArgs e)
        {
            lock (this)
            {
                if (!running)
                {
                    running = true;

                    //show progress control
                    xtraTabControl_Finish.SelectedTabPage = xtraTabPage_Running;

                    //Disable finish button and back button
                    completionWizardPage1.AllowBack = false;
                    // Back, Cancel and Finish stay disabled for the rest of the form's life; the
                    // form is closed from the completion handler instead.
                    completionWizardPage1.AllowCancel = false;
                    completionWizardPage1.AllowNext = false;

                    // The avatar index is captured here on the UI thread before the worker starts.
                    imageIndex = comboBox1.SelectedIndex;

                    // RunWorkerAsync starts DoWork on a thread-pool thread; RunWorkerCompleted is
                    // raised later when it ends, with any exception in e.Error.
                    backgroundWorker1.RunWorkerAsync();
                }
            }
            // The wizard's own finish is always cancelled so it never closes the form by itself;
            // closing happens through DialogResult in the completion handler.
            e.Cancel = true;
        }

        /// <summary>
        /// Builds the new profile, hands it to DBManager with the password, updates the default
        /// flags, adds it to the profile list and saves that list.
        /// </summary>
        private void backgroundWorker1_DoWork(object sender, DoWorkEventArgs e)
        {

            Profile profile = new Profile();
            profile.Name = textEdit_ProfileName.Text;
            // The data location is the relative path Name\Name.profile, for example
            // Home\Home.profile for the name "Home".
            string default_path =(textEdit_ProfileName.Text);
            default_path = Path.Combine(default_path, textEdit_ProfileName.Text + ".profile");
            profile.DataLocation = default_path;
            profile.HasPassword = checkEdit_Password.Checked;
            profile.ShowHelp = true;
            // The region's currency code is a first value only; it is replaced below by the
            // currency chosen in the combo box.
            profile.DefaultCurrencyCode = (new RegionInfo(CultureInfo.CurrentCulture.LCID).ISOCurrencySymbol);
            profile.ImageNumber = imageIndex;
            profile.Version = Config.ProfileVersion;

            // The password text is passed only when the profile uses one; otherwise null is
            // passed.
            DBManager.Instance.LoadProfile(profile, profile.HasPassword ? textEdit_Pw1.Text : null);

            //wenn default profil angehakt wird am profil als default kennzeichnen andere defaultprofile austragen 
            if (checkEdit_Default.Checked)
            {
                // Only one profile should be the default, so when the new one is marked as default
                // every existing profile's flag is cleared before the new one is added.
                foreach (Profile p in DBManager.Instance.Profiles)
                {
                    p.UseAsDefaultProfile = false;
                }
            }


            profile.UseAsDefaultProfile = checkEdit_Default.Checked;
            DBManager.Instance.Profiles.Add(profile);

            //set currency
            
            try
            {
            // If the combo has no selection the as-cast gives null, the Code access throws and the
            // catch stores an empty currency code.
            profile.DefaultCurrencyCode = (comboBoxEdit_Currency.SelectedItem as Currency).Code;
            }
            catch (Exception )
            {
                profile.DefaultCurrencyCode = "";
            }

            // save to profile list
            DBManager.Instance.SaveProfileList();
        }

        /// <summary>
        /// Runs after DoWork ends, clears the running flag under the same lock, then either reports
        /// the error or continues to the next wizard.
        /// </summary>
        private void backgroundWorker1_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            lock (this)
            {
                running = false;
            }
            // Any exception thrown in DoWork arrives here; its message is shown and the form ends
            // with DialogResult.Cancel, which closes it when shown as a dialog.
            if (e.Error != null)
            {
                XtraMessageBox.Show(e.Error.Message);
                DialogResult = DialogResult.Cancel;
                return;
            }
            // The wizard hides while Wizard2 is open modally, and only after Wizard2 closes does
            // this form end with DialogResult.OK.
            Visible = false;
            Wizard2 wiz = new Wizard2();
            wiz.ShowDialog();
            DialogResult = DialogResult.OK;
        }

        /// <summary>
        /// Closing is refused while the worker runs, so the form cannot go away during profile
        /// creation.
        /// </summary>
        private void StartWizard_FormClosing(object sender, FormClosingEventArgs e)
        {
            if (running)
                e.Cancel = true;
        }

        /// <summary>
        /// Each currency picture does a linear search of the combo items by ISO code and selects
        /// the first match; if no item has the code, the selection is unchanged.
        /// </summary>
        private void pictureBox_Yen_Click(object sender, EventArgs e)
        {
            string iso = "JPY";
            int i = 0;
            foreach (Currency cur in comboBoxEdit_Currency.Properties.Items)
            {
                if (cur.Code == iso)
                {
                    comboBoxEdit_Currency.SelectedIndex = i;
                    break;
                }
                i++;
            }
        }

        /// <summary>
        /// Same search as the yen picture, for "GBP".
        /// </summary>
        private void pictureBox_Pound_Click(object sender, EventArgs e)
        {
            string iso = "GBP";
            int i = 0;
            foreach (Currency cur in comboBoxEdit_Currency.Properties.Items)
            {
                if (cur.Code == iso)
                {
                    comboBoxEdit_Currency.SelectedIndex = i;
                    break;
                }
                i++;
            }
        }

        /// <summary>
        /// Same search, for "USD".
        /// </summary>
        private void pictureBox_Dollar_Click(object sender, EventArgs e)
        {
            string iso = "USD";
            int i = 0;
            foreach (Currency cur in comboBoxEdit_Currency.Properties.Items)
            {
                if (cur.Code == iso)
                {
                    comboBoxEdit_Currency.SelectedIndex = i;
                    break;
                }
                i++;
            }
        }

        /// <summary>
        /// Same search, for "EUR".
        /// </summary>
        private void pictureBox_Euro_Click(object sender, EventArgs e)
        {
            string iso = "EUR";
            int i = 0;
            foreach (Currency cur in comboBoxEdit_Currency.Properties.Items)
            {
                if (cur.Code == iso)
                {
                    comboBoxEdit_Currency.SelectedIndex = i;
                    break;
                }
                i++;
            }
        }

        /// <summary>
        /// Same search, for "CHF".
        /// </summary>
        private void pictureBox_Franken_Click(object sender, EventArgs e)
        {
            string iso = "CHF";
            int i = 0;
            foreach (Currency cur in comboBoxEdit_Currency.Properties.Items)
            {
                if (cur.Code == iso)
                {
                    comboBoxEdit_Currency.SelectedIndex = i;
                    break;
                }
                i++;
            }
        }

        /// <summary>
        /// Paints the avatar image with the item's index at the item's top-left corner; index -1,
        /// raised for an empty edit area, draws nothing.
        /// </summary>
        private void comboBox1_DrawItem(object sender, DrawItemEventArgs e)
        {
            if (e.Index >= 0 && imageList1 != null)
            {
                e.Graphics.DrawImage(imageList1.Images[e.Index], e.Bounds.Left, e.Bounds.Top);
            }
        }

        /// <summary>
        /// Gives every item the image list's image size, so all avatars get rows of equal height in
        /// the drop-down.
        /// </summary>
        private void comboBox1_MeasureItem(object sender, MeasureItemEventArgs e)
        {
            if (imageList1 != null)
            {
                e.ItemHeight = imageList1.ImageSize.Height;
                e.ItemWidth = imageList1.ImageSize.Width ;
                 
            }
        }

        /// <summary>
        /// Starts HelpVideo.exe from the program's start folder, passing "de" as the argument when
        /// the German language is configured; any failure to start it is ignored.
        /// </summary>
        private void commandLink_Intro_Click(object sender, EventArgs e)
        {
            try
            {
                if (Config.isGerman)
                {
                    ProcessStartInfo start = new ProcessStartInfo(Path.Combine(Config.StartPath, "HelpVideo.exe"), "de");
                    Process.Start(start);
                }
                else
                {
                    Process.Start(Path.Combine(Config.StartPath, "HelpVideo.exe"));
                }
            }
            catch (Exception) { }
        }
    }
}
