using System;
using System.Drawing;
using System.Windows.Forms;
using AbFlexTrans;
using AbSettingsKeeper;
using AbSettingsKeeper.Managers;

namespace DalsaBex.Controls.RemainingTime {
    /// <summary>
    /// This controls display the remaining time of testmode, the usable time and the time which is already usable.
    /// </summary>
    public partial class RemainingTimeControl : DevExpress.XtraEditors.XtraUserControl {
        /// <summary>
        /// Length of the trial. Its whole days set the progress bar maximum, so 30.9 days gives a
        /// maximum of 30.
        /// </summary>
        private TimeSpan programTestTime;

        /// <summary>
        /// Stores the time a program is installed.
        /// </summary>
        private TimeSpan programIsInstalledFor;

        /// <summary>
        /// Stores some language information.
        /// </summary>
        private LanguageInfo languageInfo;

        /// <summary>
        /// Stores the last settingsKeeper which was used in SetRemainingTime.
        /// </summary>
        private SettingsKeeper settingsKeeper;

        /// <summary>
        /// A new blank RemainingTimeControl with a testtime of two days as parameter for the programTestTime.
        /// </summary>
        public RemainingTimeControl() : this(TimeSpan.FromDays(2), new SettingsKeeper(ManagerType.XML, "DalsaBex", true), new LanguageInfo()) { }

        /// <summary>
        /// Creates a new RemainingTimeControl.
        /// </summary>
        /// <param name="programTestTime">Usable testtime of the program.</param>
        /// <param name="settingsKeeper">Instance of a SettingsKeeper, which can access the settingsfile.</param>
        /// <param name="languageInfo">This languageInfo is used as source to localize the control.</param>
        public RemainingTimeControl(TimeSpan programTestTime, SettingsKeeper settingsKeeper, LanguageInfo languageInfo) {
            InitializeComponent();
            this.BackColor = Color.White;
            // Must follow InitializeComponent, since it writes to the labels and the progress bar.
            SetRemainingTime(programTestTime, settingsKeeper, languageInfo);
            this.languageInfo = languageInfo;
        }

        /// <summary>
        /// Sets a new testtime for this control with an instance of SettingsKeeper.
        /// </summary>
        /// <param name="programTestTime">Usable testtime of the program.</param>
        /// <param name="settingsKeeper">Instance of a SettingsKeeper, which can access the settingsfile.</param>
        /// <param name="languageInfo">This languageInfo is used as source to localize the control.</param>
        public void SetRemainingTime(TimeSpan programTestTime, SettingsKeeper settingsKeeper, LanguageInfo languageInfo) {
            // set privates variables
            this.languageInfo = languageInfo;
            this.settingsKeeper = settingsKeeper;
            this.programTestTime = programTestTime;
            // Recomputed on every call, so Localise also refreshes the elapsed time.
            programIsInstalledFor = RemainingTime.ProgramIsInstalledFor(settingsKeeper);

            // output testtime at right side
            lblTestEnds.Text = languageInfo.GetEntry("TorteTro.DalsaBex.Controls.RemainingTime.RemainingTimeControl.lblTestEnds", programTestTime.TotalDays.ToString());
            lblTestStarts.Text = languageInfo.GetEntry("TorteTro.DalsaBex.Controls.RemainingTime.RemainingTimeControl.lblTestStarts");


            // Check occurence of each case
            InitializeProgressBarUsable();
        }

        /// <summary>
        /// Is called im SetRemainingTime.
        /// Sets text and value of controls regarding to the installation time and the programTestTime.
        /// </summary>
        private void InitializeProgressBarUsable() {
            // set maximum of progressBar to testtime
            progressBarUsable.Maximum = (int)programTestTime.TotalDays;


            // behavior if testtime is expired
            if (programIsInstalledFor > programTestTime) {
                // show expired text
                lblTestTimeStatus.Text = languageInfo.GetEntry("TorteTro.DalsaBex.Controls.RemainingTime.RemainingTimeControl.TestTimeStatus1");

                // set progressbar to 0
                progressBarUsable.Value = progressBarUsable.Minimum;
            }

            // normal behavior
            else {
                // Reached when the elapsed time is at most the trial length; exactly equal still
                // counts as usable, with 0 days left.
                double daysLeft;
                TimeSpan testTimeLeft = programTestTime.Subtract(programIsInstalledFor);
                // The status text rounds the remaining days: 30 minus 6.7 leaves 23.3, shown as
                // 23.
                daysLeft = testTimeLeft.TotalDays;
                if (daysLeft < 0) {
                    daysLeft = 0;
                }
                // Used days are floored: a 30-day trial installed for 6.7 days counts 6, so the
                // bar shows 24 of 30.
                double daysIsUsable = (int)Math.Floor(programIsInstalledFor.TotalDays);

                // correction of the value
                if (daysIsUsable >= progressBarUsable.Maximum) {
                    daysIsUsable = progressBarUsable.Maximum;
                }
                // A negative elapsed time would floor below Minimum. ProgressBar.Value throws
                // ArgumentOutOfRangeException outside Minimum..Maximum, so both ends are clamped.
                if (daysIsUsable <= progressBarUsable.Minimum) {
                    daysIsUsable = progressBarUsable.Minimum;
                }

                //set progressbar
                progressBarUsable.Value = progressBarUsable.Maximum - (int)daysIsUsable;

                // set text
                lblTestTimeStatus.Text = languageInfo.GetEntryWithParameter("TorteTro.DalsaBex.Controls.RemainingTime.RemainingTimeControl.TestTimeStatus2", new string[] { programTestTime.TotalDays.ToString("0"), daysLeft.ToString("0") });
            }
        }

        /// <summary>
        /// Localise the RemainingTimeControl.
        /// </summary>
        /// <param name="languageInfo">The new language for the RemainingTimeControl.</param>
        public void Localise(LanguageInfo languageInfo) {
            // set privates variables
            this.languageInfo = languageInfo;
            // Reuses the trial length and SettingsKeeper stored by the last SetRemainingTime,
            // which the constructor always calls first.
            SetRemainingTime(programTestTime, settingsKeeper, languageInfo);
        }
    }
}
