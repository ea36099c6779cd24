/*
 * Shows one scheduling option as an editable panel and saves each edit to a TimingPoint keyed by
 * the option's title. The option constructor enables the browser boxes the option supports, loads
 * the saved TimingPoint and passes it through the TimingPoint setter, which fills the checkboxes
 * and the profile list. The checkbox and profile handlers then update the shared browserTypes list
 * or the point's profile lists and save at once. The selfChangeFlag and initializing fields keep
 * the control's own writes from being treated as user edits or saved again, so the setter raises
 * selfChangeFlag before it touches any checkbox.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;
using Commons.DataManager;
using Commons.DataManager.BrowserTypeFinder;
using DevExpress.XtraEditors.Controls;
using SchedulingPlugin.Logic.DataManager.Timing;

namespace SchedulingPlugin.GUI.Controls
{
    public partial class ScheduledTaskControl : DevExpress.XtraEditors.XtraUserControl
    {
        #region private fields

        /// <summary>
        /// Set only by the option constructor; its Title is the key used for every load and save,
        /// and it stays null with the parameterless constructor.
        /// </summary>
        private SchedulingOption schedulingOption;
        private TimingPoint timingPoint;
        /// <summary>
        /// True while the TimingPoint setter changes checkboxes; the browser and scheduling
        /// handlers return early on it, so those changes neither edit browserTypes nor save.
        /// </summary>
        private bool selfChangeFlag;
        /// <summary>
        /// True for the whole option constructor, which stops the TimingPoint setter from saving
        /// the point it has just loaded.
        /// </summary>
        private bool initializing;
        /// <summary>
        /// Backing value for SchedulingEnabled; it changes only through that setter, not when the
        /// user clicks the checkbox.
        /// </summary>
        private bool active = true;
        /// <summary>
        /// Selected browsers. After the TimingPoint setter runs, this is the same list object as
        /// the point's BrowserTypes, so AlterBrowserType changes both at once.
        /// </summary>
        private List<BrowserType> browserTypes = new List<BrowserType>();

        #endregion //private fields

        public ScheduledTaskControl()
        {
            InitializeComponent();
        }

        public ScheduledTaskControl(SchedulingOption option)
            : this()
        {
            // Must be set before the TimingPoint assignment below so the setter skips its save.
            initializing = true;

            schedulingOption = option;
            // Enables only the boxes for browsers the option lists; the others stay disabled as
            // the designer set them.
            SetupBrowserTypes(true);
            // Set the information for the scheduling task.
            this.groupOption.Text = option.Title;
            this.labelDescription.Text = option.Description;

            TimingPoint tp = TimingPoint.LoadTimingPoint(option.Title);
            // A saved point with empty text gets a default label before it is displayed.
            if (tp.InWords.Length < 1)
                tp.InWords = "Every day at 12:00 AM";
            // Goes through the setter, which fills the browser boxes and the profile list.
            this.TimingPoint = tp;

            this.labelExecutePeriodically.Text = schedulingOption.GetExecutionReason();

            initializing = false;
        }

        private SchedulingOption GetSchedulingOption()
        {
            return this.schedulingOption;
        }

        #region public functions

        /// <summary>
        /// Gets or sets the state of the 'enable scheduling' checkbox.
        /// </summary>
        /// <value>The state of the checkbox.</value>
        public bool SchedulingEnabled
        {
            // Returns the last value given to the setter, which can differ from the checkbox after
            // a user click.
            get { return this.active; }

            set
            {
                active = value;
                // Setting Checked raises checkBoxActiveCheckedChanged, which saves the enabled
                // state unless selfChangeFlag is set.
                schedulingEnabledCheck.Checked = active;
            }
        }

        /// <summary>
        /// Sets the scheduling time text.
        /// The text is displayed between description and the 'Enable' checkbox.
        /// </summary>
        /// <value>The scheduling time text.</value>
        public string SchedulingTimeText { set { this.labelNextExecutionTime.Text = value; } }


        /// <summary>
        /// Gets or sets the TimingPoint for the SchedulingOption.
        /// </summary>
        /// <value>The TimingPoint instance for the current scheduling.</value>
        public TimingPoint TimingPoint
        {
            get
            {
                return this.timingPoint;
            }
            set
            {
                // Raised first so the CheckedChanged handlers fired by the assignments below
                // return before changing browserTypes or saving.
                selfChangeFlag = true;

                this.labelNextExecutionTime.Text = value.InWords;
                this.timingPoint = value;

                // This still raises checkBoxActiveCheckedChanged, whose SetupBrowserTypes call
                // comes before its selfChangeFlag check, so the browser boxes are enabled or
                // disabled to match.
                schedulingEnabledCheck.Checked = value.ScheduleEnabled;

                // Afterwards the field and the point share one list: a stored list replaces the
                // field, otherwise the point takes the field's list.
                if (value.BrowserTypes != null)
                {
                    browserTypes = value.BrowserTypes;
                }
                else
                {
                    value.BrowserTypes = this.browserTypes;
                }

                // Skipped during construction because the point was just loaded.
                if (!initializing) timingPoint.SaveTimingPoint(schedulingOption.Title, schedulingEnabledCheck.Checked, browserTypes);

                // Checks a box for each stored type; a type with no case here is ignored.
                foreach (BrowserType type in browserTypes)
                {
                    switch(type)
                    {
                        case BrowserType.INTERNET_EXPLORER:
                            checkIE.Checked = true;
                            break;
                        case BrowserType.FIREFOX_3:
                            checkFirefox.Checked = true;
                            break;
                        // FIREFOX_3 and FIREFOX_2 share one checkbox. checkFirefoxCheckedChanged
                        // adds or removes both together.
                        case BrowserType.FIREFOX_2:
                            checkFirefox.Checked = true;
                            break;
                        case BrowserType.OPERA:
                            checkOpera.Checked = true;
                            break;
                        case BrowserType.SAFARI:
                            checkSafari.Checked = true;
                            break;
                        case BrowserType.NAVIGATOR:
                            checkNetscape.Checked = true;
                            break;
                        case BrowserType.CHROME:
                            checkChrome.Checked = true;
                            break;
                    }
                    
                }

                

                // Cleared before SetupUserProfiles, since the profile ItemCheck handler does not
                // look at this flag.
                selfChangeFlag = false;
                SetupUserProfiles(value);
            }
        }
        #endregion

        #region private functions

        /// <summary>
        /// Rebuilds the profile list from the Firefox and Mozilla profile folders under the user's
        /// application data and tags each entry with [Firefox] or [Netscape]. It then checks the
        /// entries the point has saved. It also gives the point empty profile lists in place of
        /// null ones, which the ItemCheck handler relies on.
        /// </summary>
        private void SetupUserProfiles(TimingPoint point)
        {
            string firefox = System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData) + "\\Mozilla\\Firefox\\Profiles";
            string netscape = System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData) + "\\Mozilla\\Profiles";
            List<String> firefoxProfiles = UserProfileFinder.GetProfiles(firefox);
            List<String> netscapeProfiles = UserProfileFinder.GetProfiles(netscape);

            // Cleared so that assigning TimingPoint again does not duplicate entries.
            checkedListUserProfiles.Items.Clear();

            foreach (String profile in firefoxProfiles)
            {
                checkedListUserProfiles.Items.Add("[Firefox] " + profile);

            }

            foreach (String profile in netscapeProfiles)
            {
                checkedListUserProfiles.Items.Add("[Netscape] " + profile);

            }

            if (point.FirefoxUserProfiles == null)
            {
                point.FirefoxUserProfiles = new List<string>();
            }

            if (point.NetscapeUserProfiles == null)
            {
                point.NetscapeUserProfiles = new List<string>();
            }

            foreach (string profile in point.FirefoxUserProfiles)
            {
                for (int i = 0; i < checkedListUserProfiles.Items.Count; i++)
                {
                    CheckedListBoxItem item = checkedListUserProfiles.Items[i];
                    // Matched by substring, so an item is checked when its text contains the tag
                    // followed by the saved profile name.
                    if (item.ToString().Contains("[Firefox] " + profile))
                    {
                        checkedListUserProfiles.Items[i].CheckState = CheckState.Checked;
                    }
                }
            }

            foreach (string profile in point.NetscapeUserProfiles)
            {
                for (int i = 0; i < checkedListUserProfiles.Items.Count; i++)
                {
                    CheckedListBoxItem item = checkedListUserProfiles.Items[i];
                    if (item.ToString().Contains("[Netscape] " + profile))
                    {
                        checkedListUserProfiles.Items[i].CheckState = CheckState.Checked;
                    }
                }
            }

            // The profile group is usable only while Firefox or Netscape is selected.
            groupProfiles.Enabled = (checkFirefox.Checked || checkNetscape.Checked);
        }

        /// <summary>
        /// Sets Enabled on the box of each browser the option offers; FIREFOX_2 and FIREFOX_3 both
        /// map to the one Firefox box. Called with true at construction and with the scheduling
        /// checkbox's state each time it changes.
        /// </summary>
        private void SetupBrowserTypes(Boolean enabled)
        {
            foreach (Browser browser in schedulingOption.Browsers)
            {
                switch (browser.BrowserType)
                {
                    case BrowserType.INTERNET_EXPLORER:
                        checkIE.Enabled = enabled;
                        break;
                    case BrowserType.FIREFOX_3:
                        checkFirefox.Enabled = enabled;
                        break;
                    case BrowserType.FIREFOX_2:
                        checkFirefox.Enabled = enabled;
                        break;
                    case BrowserType.OPERA:
                        checkOpera.Enabled = enabled;
                        break;
                    case BrowserType.SAFARI:
                        checkSafari.Enabled = enabled;
                        break;
                    case BrowserType.NAVIGATOR:
                        checkNetscape.Enabled = enabled;
                        break;
                    case BrowserType.CHROME:
                        checkChrome.Enabled = enabled;
                        break;
                }
            }
        }

        /// <summary>
        /// Keeps browserTypes free of duplicates: adding a type already present or removing one
        /// that is absent does nothing.
        /// </summary>
        private void AlterBrowserType(BrowserType type, Boolean add)
        {
            if (add && !browserTypes.Contains(type))
            {
                browserTypes.Add(type);
            }
            else if (!add && browserTypes.Contains(type))
            {
                browserTypes.Remove(type);
            }
        }

        /// <summary>
        /// The browser boxes follow this checkbox even during programmatic changes, but the enabled
        /// state is saved only for user changes.
        /// </summary>
        void checkBoxActiveCheckedChanged(object sender, EventArgs e)
        {
            SetupBrowserTypes(schedulingEnabledCheck.Checked);
            if (selfChangeFlag) return;
            timingPoint.SetScheduleEnabled(schedulingEnabledCheck.Checked, schedulingOption.Title);
        }

        /// <summary>
        /// Each single-browser handler follows the same pattern: ignore programmatic changes,
        /// update browserTypes, then save with the current scheduling state.
        /// </summary>
        void checkIECheckedChanged(object sender, EventArgs e)
        {
            if (selfChangeFlag) return;
            AlterBrowserType(BrowserType.INTERNET_EXPLORER, checkIE.Checked);
            timingPoint.SaveTimingPoint(schedulingOption.Title, schedulingEnabledCheck.Checked, browserTypes);

            
        }

        /// <summary>
        /// Both Firefox types are added or removed together. When the box is checked, every profile
        /// entry whose text contains Firefox is checked as well. This handler sets Enabled on the
        /// list itself, while SetupUserProfiles sets it on the enclosing group.
        /// </summary>
        void checkFirefoxCheckedChanged(object sender, EventArgs e)
        {
            if (selfChangeFlag) return;
            AlterBrowserType(BrowserType.FIREFOX_3, checkFirefox.Checked);
            AlterBrowserType(BrowserType.FIREFOX_2, checkFirefox.Checked);
            timingPoint.SaveTimingPoint(schedulingOption.Title, schedulingEnabledCheck.Checked, browserTypes);
            
            checkedListUserProfiles.Enabled = (checkFirefox.Checked || checkNetscape.Checked);
            if (checkFirefox.Checked)
            {
                for (int i = 0; i < checkedListUserProfiles.Items.Count; i++)
                {
                    if( checkedListUserProfiles.Items[i].ToString().Contains("Firefox"))
                    {
                        checkedListUserProfiles.Items[i].CheckState = CheckState.Checked;
                    }
                }
            }
        }

        void checkSafariCheckedChanged(object sender, EventArgs e)
        {
            if (selfChangeFlag) return;
            AlterBrowserType(BrowserType.SAFARI, checkSafari.Checked);
            timingPoint.SaveTimingPoint(schedulingOption.Title, schedulingEnabledCheck.Checked, browserTypes);
        }

        /// <summary>
        /// Works like the Firefox handler for NAVIGATOR, but selects profile entries by the full
        /// [Netscape] tag.
        /// </summary>
        void checkNetscapeCheckedChanged(object sender, EventArgs e)
        {
            if (selfChangeFlag) return;
            AlterBrowserType(BrowserType.NAVIGATOR, checkNetscape.Checked);
            timingPoint.SaveTimingPoint(schedulingOption.Title, schedulingEnabledCheck.Checked, browserTypes);
            
            checkedListUserProfiles.Enabled = (checkFirefox.Checked || checkNetscape.Checked);
            if (checkNetscape.Checked)
            {
                for (int i = 0; i < checkedListUserProfiles.Items.Count; i++)
                {
                    if (checkedListUserProfiles.Items[i].ToString().Contains("[Netscape] "))
                    {
                        checkedListUserProfiles.Items[i].CheckState = CheckState.Checked;
                    }
                }
            }
        }

        void checkChromeCheckedChanged(object sender, EventArgs e)
        {
            if (selfChangeFlag) return;
            AlterBrowserType(BrowserType.CHROME, checkChrome.Checked);
            timingPoint.SaveTimingPoint(schedulingOption.Title, schedulingEnabledCheck.Checked, browserTypes);
        }

        void checkOperaCheckedChanged(object sender, EventArgs e)
        {
            if (selfChangeFlag) return;
            AlterBrowserType(BrowserType.OPERA, checkOpera.Checked);
            timingPoint.SaveTimingPoint(schedulingOption.Title, schedulingEnabledCheck.Checked, browserTypes);
        }

        void buttonExecuteClick(object sender, EventArgs e)
        {
            // Runs the option immediately with the current scheduling state, the selected browsers
            // and the point's profile lists; nothing happens without an option.
            if (schedulingOption != null) schedulingOption.ExecuteSchedulingOption(schedulingEnabledCheck.Checked, browserTypes, "BackupRecords", timingPoint.FirefoxUserProfiles, timingPoint.NetscapeUserProfiles);
        }

        /// <summary>
        /// e.State is the item's new state. The tag is stripped to leave the bare profile name, so
        /// [Firefox] abc.default becomes abc.default. That name is added to or removed from the
        /// matching list on the point, and the point is then saved. States other than Checked and
        /// Unchecked change nothing.
        /// </summary>
        void checkedListUserProfilesItemCheck(object sender, DevExpress.XtraEditors.Controls.ItemCheckEventArgs e)
        {
            CheckedListBoxItem item = checkedListUserProfiles.Items[e.Index];
            string filename = item.ToString();
            if (e.State == CheckState.Checked)
            {
                if (filename.Contains("[Firefox] "))
                {
                    filename = filename.Replace("[Firefox] ", String.Empty);
                    // Guarded so that checking an item again does not store the name twice.
                    if (!timingPoint.FirefoxUserProfiles.Contains(filename))
                    {
                        timingPoint.FirefoxUserProfiles.Add(filename);
                    }
                } else if (filename.Contains("[Netscape] "))
                {
                    filename = filename.Replace("[Netscape] ", String.Empty);
                    if (!timingPoint.NetscapeUserProfiles.Contains(filename))
                    {
                        timingPoint.NetscapeUserProfiles.Add(filename);
                    }
                }
                timingPoint.SaveTimingPoint(schedulingOption.Title, schedulingEnabledCheck.Checked, browserTypes);
            } else if ( e.State == CheckState.Unchecked)
            {
                if (filename.Contains("[Firefox] "))
                {
                    filename = filename.Replace("[Firefox] ", String.Empty);
                    // List.Remove leaves the list unchanged when the name is not in it.
                    timingPoint.FirefoxUserProfiles.Remove(filename);
                } else if (filename.Contains("[Netscape] "))
                {
                    filename = filename.Replace("[Netscape] ", String.Empty);
                    timingPoint.NetscapeUserProfiles.Remove(filename);
                }
                timingPoint.SaveTimingPoint(schedulingOption.Title, schedulingEnabledCheck.Checked, browserTypes);
            }

        }

        #endregion //private functions

    }
}
