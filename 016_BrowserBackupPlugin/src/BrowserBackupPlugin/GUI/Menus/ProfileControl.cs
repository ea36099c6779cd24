/*
 * A per-browser profile picker that shows a browser logo and caption and lets the user choose one
 * profile from a combo box. Choosing an item stores it and raises a static event that every
 * instance handles. The handler first raises EnableButtonEvent(true), then scans all controls in
 * LoadSaveAllForm.PC and raises false if two of them share a browser label and the same non-empty
 * choice. Setting TextBrowserLabel picks which logo is shown, and SetComboBoxProfil fills the list
 * and preselects the entry matching the profile label.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.Controls;
using Commons;
using Commons.Helper;
using Commons.DataManager;
using BrowserTypeFinder = Commons.DataManager.BrowserTypeFinder;
using StaticSettingsKeeper = Commons.StaticSettingsKeeper;
using System.Drawing;

namespace BrowserBackupPlugin.GUI.Menus
{
    /// <summary>
    /// Usercontrol of the current profiles
    /// </summary>
    public class ProfileControl : XtraUserControl
    {
        /// <summary>
        /// Last profile chosen in the combo box. It stays null until the first selection change,
        /// and other instances read it during the duplicate check.
        /// </summary>
        private string _comboSelectedProfil;
        public delegate void ButtonEnableDisableEventDelegate(bool enable);
        /// <summary>
        /// Static, so one subscriber gets the enable or disable result from every instance.
        /// </summary>
        public static event ButtonEnableDisableEventDelegate EnableButtonEvent;
        /// <summary>
        /// Static and shared by all instances, so a selection in any control runs the handler of
        /// each one.
        /// </summary>
        protected static event EventHandler ProfileSelected;

        private IContainer components;
        private PanelControl panelControl;
        private LabelControl labelControlProfilDesc;
        private LabelControl labelControlBrowserDesc;
        private ComboBoxEdit cbxProfil;
        private LabelControl labelControlBrowserCaption;
        private LabelControl lbl_BrowserNotFound;
        private PictureEdit pe_chrome_logo;
        private PictureEdit pe_browser_icon_middle;
        private PictureEdit pe_browser_icon_right;
        private PictureEdit pe_browser_icon_left;
        private LabelControl lbl_Firefox_Chrome;
        private LabelControl boldLblInternetExplorerFound;
        private LabelControl lbl_FirefoxChromeFound;
        private PictureEdit pe_internetexplorer_logo;
        private SimpleButton simpleButtonSeparator;
        private PictureEdit pe_browser_not_found;

        /// <summary>
        ///     Needed to create the control
        /// </summary>
        public ProfileControl()
        {
            InitializeComponent();
            Language();

            // Each instance subscribes, so one selection runs the duplicate scan once per live
            // control, with the selecting control as sender.
            ProfileSelected += ButtonControl_Language_And_Os_Changed;
        }


        /// <summary>
        /// If profiles, buttons etc changes, this methode checks if the load profile button is allowed to enable.
        /// </summary>
        void ButtonControl_Language_And_Os_Changed(Object sender, EventArgs e)
        {
            var control = sender as ProfileControl;
            if (control == null)
            {
                Logger.LogError("Sender is not the ProfileControl");
                return;
            }
            if (EnableButtonEvent != null)
                EnableButtonEvent(true);

            // Compares every ordered pair. For example, two controls labelled "Chrome" that both
            // chose "Default" raise false after the earlier true, so the last signal wins. The
            // inner pass stops at the first null entry.
            foreach (ProfileControl pc1 in LoadSaveAllForm.PC)
            {
                foreach (ProfileControl pc2 in LoadSaveAllForm.PC)
                {
                    if (pc2 == null)
                        return;
                    if (pc1 != pc2 && pc1.TextBrowserLabel == pc2.TextBrowserLabel)
                    {
                        if (!string.IsNullOrEmpty(pc1.GetCurrentComboBoxProfileChoice()) && !string.IsNullOrEmpty(pc2.GetCurrentComboBoxProfileChoice()) && pc1.GetCurrentComboBoxProfileChoice() == pc2.GetCurrentComboBoxProfileChoice())
                        {
                            if (EnableButtonEvent != null)
                                EnableButtonEvent(false);
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Gets all language entries, to set the corresponding labels.
        /// </summary>
        private void Language()
        {
            // If a lookup throws, it is logged and the remaining labels keep their designer text.
            try
            {
                lbl_Firefox_Chrome.Text = StaticLanguageManager.language.GetEntry(StaticSettingsKeeper.Settings.ApplicationName + "_menu_Firefox_Chrome");
                boldLblInternetExplorerFound.Text = StaticLanguageManager.language.GetEntry(StaticSettingsKeeper.Settings.ApplicationName + "_menu_IE");
                lbl_BrowserNotFound.Text = StaticLanguageManager.language.GetEntry("found_no_browsers");
            }
            catch (Exception e)
            {
                Logger.LogException(e);
            }
        }

        public bool WasUsed { get; set; }

        public string TextLabelProfile
        {
            get
            {
                return labelControlProfilDesc.Text;
            }
            set
            {
                labelControlProfilDesc.Text = value;
            }
        }

        public string TextBrowserLabel
        {
            get
            {
                return labelControlBrowserDesc.Text;
            }
            set
            {
                labelControlBrowserDesc.Text = value;
                // The match ignores case, so "Google Chrome" selects the Chrome logo. Any label
                // without "chrome" selects the Internet Explorer logo.
                GetOSNGui(value.ToLower().Contains("chrome") ? BrowserTypeFinder.BrowserType.CHROME : BrowserTypeFinder.BrowserType.INTERNET_EXPLORER);
            }
        }

        /// <summary>
        /// Both logos sit at the same point, (3,0), so exactly one of them is made visible.
        /// </summary>
        private void GetOSNGui(BrowserTypeFinder.BrowserType checker)
        {
            if (checker == BrowserTypeFinder.BrowserType.INTERNET_EXPLORER)
            {
                pe_chrome_logo.Visible = false;
                pe_internetexplorer_logo.Visible = true;
            }
            else
            {
                pe_chrome_logo.Visible = true;
                pe_internetexplorer_logo.Visible = false;
            }
        }

        public void SetComboBoxProfil(string[] array)
        {
            // AddRange appends, so a second call keeps the earlier items as well. If several items
            // equal the profile label, the last match becomes the combo text.
            cbxProfil.Properties.Items.AddRange(array);
            for (int i = 0; i < cbxProfil.Properties.Items.Count; i++)
            {
                if (cbxProfil.Properties.Items[i].ToString().Equals(labelControlProfilDesc.Text))
                    cbxProfil.Text = cbxProfil.Properties.Items[i].ToString();
            }
        }

        public string GetCurrentComboBoxProfileChoice()
        {
            return _comboSelectedProfil;
        }

        private void cbxProfilEdit_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Stores the choice before raising the event, because the handlers read it through
            // GetCurrentComboBoxProfileChoice.
            _comboSelectedProfil = cbxProfil.SelectedItem.ToString();
            if (ProfileSelected != null)
                ProfileSelected(this, null);
        }

        private void labelControlProfilDesc_TextChanged(object sender, EventArgs e)
        {
            cbxProfil.Text = labelControlProfilDesc.Text;
        }

        private void cbxProfilEdit_SelectedValueChanged(object sender, EventArgs e)
        {
            cbxProfil.Text = cbxProfil.Text;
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
        /// Builds the panel, which fills the control, and places its children inside. Init and
        /// layout are suspended until every child is configured. The combo's text editor is
        /// disabled, so only list items can be chosen, and its SelectedIndexChanged wiring is the
        /// only route a choice takes to the static event.
        /// </summary>
        private void InitializeComponent()
        {
            ComponentResourceManager resources = new ComponentResourceManager(typeof(ProfileControl));
            this.panelControl = new PanelControl();
            this.pe_browser_not_found = new PictureEdit();
            this.cbxProfil = new ComboBoxEdit();
            this.simpleButtonSeparator = new SimpleButton();
            this.labelControlProfilDesc = new LabelControl();
            this.pe_internetexplorer_logo = new PictureEdit();
            this.boldLblInternetExplorerFound = new LabelControl();
            this.lbl_FirefoxChromeFound = new LabelControl();
            this.pe_browser_icon_middle = new PictureEdit();
            this.pe_browser_icon_right = new PictureEdit();
            this.pe_browser_icon_left = new PictureEdit();
            this.lbl_Firefox_Chrome = new LabelControl();
            this.lbl_BrowserNotFound = new LabelControl();
            this.pe_chrome_logo = new PictureEdit();
            this.labelControlBrowserCaption = new LabelControl();
            this.labelControlBrowserDesc = new LabelControl();
            ((ISupportInitialize)(this.panelControl)).BeginInit();
            this.panelControl.SuspendLayout();
            ((ISupportInitialize)(this.pe_browser_not_found.Properties)).BeginInit();
            ((ISupportInitialize)(this.cbxProfil.Properties)).BeginInit();
            ((ISupportInitialize)(this.pe_internetexplorer_logo.Properties)).BeginInit();
            ((ISupportInitialize)(this.pe_browser_icon_middle.Properties)).BeginInit();
            ((ISupportInitialize)(this.pe_browser_icon_right.Properties)).BeginInit();
            ((ISupportInitialize)(this.pe_browser_icon_left.Properties)).BeginInit();
            ((ISupportInitialize)(this.pe_chrome_logo.Properties)).BeginInit();
            this.SuspendLayout();
            // 
            // panelControl
            // 
            this.panelControl.Controls.Add(this.pe_browser_not_found);
            this.panelControl.Controls.Add(this.cbxProfil);
            this.panelControl.Controls.Add(this.simpleButtonSeparator);
            this.panelControl.Controls.Add(this.labelControlProfilDesc);
            this.panelControl.Controls.Add(this.pe_internetexplorer_logo);
            this.panelControl.Controls.Add(this.boldLblInternetExplorerFound);
            this.panelControl.Controls.Add(this.lbl_FirefoxChromeFound);
            this.panelControl.Controls.Add(this.pe_browser_icon_middle);
            this.panelControl.Controls.Add(this.pe_browser_icon_right);
            this.panelControl.Controls.Add(this.pe_browser_icon_left);
            this.panelControl.Controls.Add(this.lbl_Firefox_Chrome);
            this.panelControl.Controls.Add(this.lbl_BrowserNotFound);
            this.panelControl.Controls.Add(this.pe_chrome_logo);
            this.panelControl.Controls.Add(this.labelControlBrowserCaption);
            this.panelControl.Controls.Add(this.labelControlBrowserDesc);
            this.panelControl.Dock = DockStyle.Fill;
            this.panelControl.Location = new Point(0, 0);
            this.panelControl.Name = StringTable.ep(-2061448211);
            this.panelControl.Size = new Size(378, 274);
            this.panelControl.TabIndex = 1;
            // 
            // pe_browser_not_found
            // 
            this.pe_browser_not_found.EditValue = resources.GetObject(StringTable.ep(-2061438870));
            this.pe_browser_not_found.Location = new Point(5, 192);
            this.pe_browser_not_found.Name = StringTable.ep(-2061438073);
            this.pe_browser_not_found.Properties.Appearance.BackColor = Color.Transparent;
            this.pe_browser_not_found.Properties.Appearance.Options.UseBackColor = true;
            this.pe_browser_not_found.Properties.BorderStyle = BorderStyles.NoBorder;
            this.pe_browser_not_found.Properties.ShowMenu = false;
            this.pe_browser_not_found.Properties.SizeMode = PictureSizeMode.Squeeze;
            this.pe_browser_not_found.Size = new Size(54, 45);
            this.pe_browser_not_found.TabIndex = 176;
            // 
            // cbxProfil
            // 
            this.cbxProfil.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            this.cbxProfil.Location = new Point(191, 150);
            this.cbxProfil.Name = StringTable.ep(-2061448441);
            this.cbxProfil.Properties.Buttons.AddRange(new EditorButton[] {
                new EditorButton(ButtonPredefines.Combo)});
            this.cbxProfil.Properties.TextEditStyle = TextEditStyles.DisableTextEditor;
            this.cbxProfil.Size = new Size(182, 20);
            this.cbxProfil.TabIndex = 113;
            this.cbxProfil.SelectedIndexChanged += new EventHandler(this.cbxProfilEdit_SelectedIndexChanged);
            // 
            // simpleButtonSeparator
            // 
            this.simpleButtonSeparator.Anchor = AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            this.simpleButtonSeparator.Enabled = false;
            this.simpleButtonSeparator.Location = new Point(3, 259);
            this.simpleButtonSeparator.Name = StringTable.ep(-2061448838);
            this.simpleButtonSeparator.Size = new Size(370, 10);
            this.simpleButtonSeparator.TabIndex = 175;
            // 
            // labelControlProfilDesc
            // 
            this.labelControlProfilDesc.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            this.labelControlProfilDesc.Appearance.Font = new Font(StringTable.ep(-2061441849), 9.75F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            this.labelControlProfilDesc.Appearance.Options.UseFont = true;
            this.labelControlProfilDesc.AutoSizeMode = LabelAutoSizeMode.Vertical;
            this.labelControlProfilDesc.Location = new Point(12, 153);
            this.labelControlProfilDesc.Name = StringTable.ep(-2061448387);
            this.labelControlProfilDesc.Size = new Size(179, 16);
            this.labelControlProfilDesc.TabIndex = 3;
            this.labelControlProfilDesc.Text = StringTable.ep(-2061440759);
            this.labelControlProfilDesc.TextChanged += new EventHandler(this.cbxProfilEdit_SelectedValueChanged);
            // 
            // pe_internetexplorer_logo
            // 
            this.pe_internetexplorer_logo.EditValue = resources.GetObject(StringTable.ep(-2061448364));
            this.pe_internetexplorer_logo.Location = new Point(3, 0);
            this.pe_internetexplorer_logo.Name = StringTable.ep(-2061448374);
            this.pe_internetexplorer_logo.Properties.Appearance.BackColor = Color.Transparent;
            this.pe_internetexplorer_logo.Properties.Appearance.Options.UseBackColor = true;
            this.pe_internetexplorer_logo.Properties.BorderStyle = BorderStyles.NoBorder;
            this.pe_internetexplorer_logo.Properties.ShowMenu = false;
            this.pe_internetexplorer_logo.Size = new Size(54, 45);
            this.pe_internetexplorer_logo.TabIndex = 174;
            // 
            // boldLblInternetExplorerFound
            // 
            this.boldLblInternetExplorerFound.Appearance.Font = new Font(StringTable.ep(-2061441849), 9.75F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
            this.boldLblInternetExplorerFound.Appearance.Options.UseFont = true;
            this.boldLblInternetExplorerFound.Location = new Point(191, 89);
            this.boldLblInternetExplorerFound.Name = StringTable.ep(-2061441202);
            this.boldLblInternetExplorerFound.Size = new Size(76, 16);
            this.boldLblInternetExplorerFound.TabIndex = 173;
            this.boldLblInternetExplorerFound.Text = StringTable.ep(-2061448330);
            // 
            // lbl_FirefoxChromeFound
            // 
            this.lbl_FirefoxChromeFound.Appearance.Font = new Font(StringTable.ep(-2061441849), 9.75F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
            this.lbl_FirefoxChromeFound.Appearance.Options.UseFont = true;
            this.lbl_FirefoxChromeFound.Location = new Point(12, 89);
            this.lbl_FirefoxChromeFound.Name = StringTable.ep(-2061441236);
            this.lbl_FirefoxChromeFound.Size = new Size(40, 16);
            this.lbl_FirefoxChromeFound.TabIndex = 172;
            this.lbl_FirefoxChromeFound.Text = StringTable.ep(-2061448343);
            // 
            // pe_browser_icon_middle
            // 
            this.pe_browser_icon_middle.EditValue = resources.GetObject(StringTable.ep(-2061435968));
            this.pe_browser_icon_middle.Location = new Point(111, 102);
            this.pe_browser_icon_middle.Name = StringTable.ep(-2061435907);
            this.pe_browser_icon_middle.Properties.Appearance.BackColor = Color.Transparent;
            this.pe_browser_icon_middle.Properties.Appearance.Options.UseBackColor = true;
            this.pe_browser_icon_middle.Properties.BorderStyle = BorderStyles.NoBorder;
            this.pe_browser_icon_middle.Properties.ShowMenu = false;
            this.pe_browser_icon_middle.Size = new Size(28, 45);
            this.pe_browser_icon_middle.TabIndex = 170;
            // 
            // pe_browser_icon_right
            // 
            this.pe_browser_icon_right.EditValue = resources.GetObject(StringTable.ep(-2061448554));
            this.pe_browser_icon_right.Location = new Point(188, 102);
            this.pe_browser_icon_right.Name = StringTable.ep(-2061448525);
            this.pe_browser_icon_right.Properties.Appearance.BackColor = Color.Transparent;
            this.pe_browser_icon_right.Properties.Appearance.Options.UseBackColor = true;
            this.pe_browser_icon_right.Properties.BorderStyle = BorderStyles.NoBorder;
            this.pe_browser_icon_right.Properties.ShowMenu = false;
            this.pe_browser_icon_right.Properties.SizeMode = PictureSizeMode.Squeeze;
            this.pe_browser_icon_right.Size = new Size(54, 45);
            this.pe_browser_icon_right.TabIndex = 169;
            // 
            // pe_browser_icon_left
            // 
            this.pe_browser_icon_left.EditValue = resources.GetObject(StringTable.ep(-2061436847));
            this.pe_browser_icon_left.Location = new Point(12, 102);
            this.pe_browser_icon_left.Name = StringTable.ep(-2061436850);
            this.pe_browser_icon_left.Properties.Appearance.BackColor = Color.Transparent;
            this.pe_browser_icon_left.Properties.Appearance.Options.UseBackColor = true;
            this.pe_browser_icon_left.Properties.BorderStyle = BorderStyles.NoBorder;
            this.pe_browser_icon_left.Properties.ShowMenu = false;
            this.pe_browser_icon_left.Size = new Size(45, 45);
            this.pe_browser_icon_left.TabIndex = 168;
            // 
            // lbl_Firefox_Chrome
            // 
            this.lbl_Firefox_Chrome.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            this.lbl_Firefox_Chrome.Appearance.Font = new Font(StringTable.ep(-2061441849), 9.75F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
            this.lbl_Firefox_Chrome.Appearance.Options.UseFont = true;
            this.lbl_Firefox_Chrome.AutoSizeMode = LabelAutoSizeMode.Vertical;
            this.lbl_Firefox_Chrome.Location = new Point(5, 51);
            this.lbl_Firefox_Chrome.Name = StringTable.ep(-2061437123);
            this.lbl_Firefox_Chrome.Size = new Size(363, 32);
            this.lbl_Firefox_Chrome.TabIndex = 167;
            this.lbl_Firefox_Chrome.Text = StringTable.ep(-2061448538);
            // 
            // lbl_BrowserNotFound
            // 
            this.lbl_BrowserNotFound.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            this.lbl_BrowserNotFound.Appearance.Font = new Font(StringTable.ep(-2061441849), 9.75F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
            this.lbl_BrowserNotFound.Appearance.Options.UseFont = true;
            this.lbl_BrowserNotFound.AutoSizeMode = LabelAutoSizeMode.Vertical;
            this.lbl_BrowserNotFound.Location = new Point(65, 189);
            this.lbl_BrowserNotFound.Name = StringTable.ep(-2061436144);
            this.lbl_BrowserNotFound.Size = new Size(308, 48);
            this.lbl_BrowserNotFound.TabIndex = 165;
            this.lbl_BrowserNotFound.Text = StringTable.ep(-2061448704);
            // 
            // pe_chrome_logo
            // 
            this.pe_chrome_logo.EditValue = resources.GetObject(StringTable.ep(-2061447785));
            this.pe_chrome_logo.Location = new Point(3, 0);
            this.pe_chrome_logo.Name = StringTable.ep(-2061447795);
            this.pe_chrome_logo.Properties.Appearance.BackColor = Color.Transparent;
            this.pe_chrome_logo.Properties.Appearance.Options.UseBackColor = true;
            this.pe_chrome_logo.Properties.BorderStyle = BorderStyles.NoBorder;
            this.pe_chrome_logo.Properties.ShowMenu = false;
            this.pe_chrome_logo.Size = new Size(54, 45);
            this.pe_chrome_logo.TabIndex = 164;
            // 
            // labelControlBrowserCaption
            // 
            this.labelControlBrowserCaption.Appearance.Font = new Font(StringTable.ep(-2061441849), 9.75F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            this.labelControlBrowserCaption.Appearance.Options.UseFont = true;
            this.labelControlBrowserCaption.Location = new Point(59, 9);
            this.labelControlBrowserCaption.Name = StringTable.ep(-2061447751);
            this.labelControlBrowserCaption.Size = new Size(59, 16);
            this.labelControlBrowserCaption.TabIndex = 6;
            this.labelControlBrowserCaption.Text = StringTable.ep(-2061447763);
            // 
            // labelControlBrowserDesc
            // 
            this.labelControlBrowserDesc.Appearance.Font = new Font(StringTable.ep(-2061441849), 9.75F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
            this.labelControlBrowserDesc.Appearance.Options.UseFont = true;
            this.labelControlBrowserDesc.Location = new Point(130, 9);
            this.labelControlBrowserDesc.Name = StringTable.ep(-2061447716);
            this.labelControlBrowserDesc.Size = new Size(89, 16);
            this.labelControlBrowserDesc.TabIndex = 3;
            this.labelControlBrowserDesc.Text = StringTable.ep(-2061447729);
            // 
            // ProfileControl
            // 
            this.AutoScaleDimensions = new SizeF(6F, 13F);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.Controls.Add(this.panelControl);
            this.Name = StringTable.ep(-2061447711);
            this.Size = new Size(378, 274);
            ((ISupportInitialize)(this.panelControl)).EndInit();
            this.panelControl.ResumeLayout(false);
            this.panelControl.PerformLayout();
            ((ISupportInitialize)(this.pe_browser_not_found.Properties)).EndInit();
            ((ISupportInitialize)(this.cbxProfil.Properties)).EndInit();
            ((ISupportInitialize)(this.pe_internetexplorer_logo.Properties)).EndInit();
            ((ISupportInitialize)(this.pe_browser_icon_middle.Properties)).EndInit();
            ((ISupportInitialize)(this.pe_browser_icon_right.Properties)).EndInit();
            ((ISupportInitialize)(this.pe_browser_icon_left.Properties)).EndInit();
            ((ISupportInitialize)(this.pe_chrome_logo.Properties)).EndInit();
            this.ResumeLayout(false);
        }
    }
}
