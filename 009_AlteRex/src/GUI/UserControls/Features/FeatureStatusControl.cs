/*
 * Hosts one feature tile: a captioned group with a state icon, a description label, a status line
 * and a link-styled label, whose texts are filled from the language manager at construction.
 * Clicks on any part set the icon to the wait state and raise ControlClickedEvent, and mouse entry
 * on the group raises ShowInfoEvent. Setting ApplicationInstalled from true to false detaches the
 * click wiring for good and may disable the control. Disabling then routes through EnabledChanged
 * into LabelStatusText, which ignores the assigned text and picks a localized message from
 * GoogleApplicationType.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Commons.DataManager;
using Commons.DataManager.BrowserTypeFinder;
using Commons.Enums;
using Commons.Helper;

namespace AlteRex.GUI.UserControls.Features
{
    public partial class FeatureStatusControl : DevExpress.XtraEditors.XtraUserControl
    {
        /// <summary>
        /// Starts false, so the constructor's assignment of true only stores it without running the
        /// uninstall branch.
        /// </summary>
        private bool applicationInstalled;
        public event EventHandler ControlClickedEvent;
        public event EventHandler ShowInfoEvent;

        public FeatureStatusControl()
        {
            // The click subscriptions below need the child controls that InitializeComponent
            // creates, so it must run first.
            InitializeComponent();
            groupControl.Click += ControlClicked;
            pictureStatus.Click += ControlClicked;
            label.Click += ControlClicked;
            labelStatus.Click += ControlClicked;
            labelLink.Click += ControlClicked;
            Click += ControlClicked;

            pictureStatus.SetIconToGreenError();
            ApplicationInstalled = true;
            // Localize runs after this and overwrites the status text, so the status entry set
            // here is replaced.
            LocalizeFromDesigner();
            Localize();
        }

        public bool ApplicationInstalled
        {
            get { return applicationInstalled; }
            // Only a true to false transition changes anything; repeated false assignments and any
            // true assignment just store the value.
            set
            {
                // control disabled
                if (!value && applicationInstalled)
                {
                    labelLink.Visible = false;
                    pictureStatus.Enabled = false;
                    // GoogleApplicationType must be set before this transition, since it picks the
                    // status text here.
                    if (GoogleApplicationType == GoogleApplicationType.CHROME)
                    {
                        if (BrowserFinder.IsBrowserIgnored(BrowserType.CHROME))
                        {
                            labelStatus.Text = StaticLanguageManager.language.GetEntry("GoogleApplicationInstalledControl.ChromeIgnored");
                            // Raises EnabledChanged, which assigns an empty LabelStatusText; while
                            // disabled, CHROME and ignored, that setter writes the same
                            // ChromeIgnored entry again.
                            Enabled = false;
                        }
                    }
                    else
                    {
                        labelStatus.Text = StaticLanguageManager.language.GetEntry("AlteRex.GUI.UserControls.Features.FeatureStatusControl.labelStatus");
                    }

                    // Removes the handlers added in the constructor, so later clicks neither show
                    // the wait icon nor raise ControlClickedEvent.
                    groupControl.Click -= ControlClicked;
                    pictureStatus.Click -= ControlClicked;
                    label.Click -= ControlClicked;
                    labelStatus.Click -= ControlClicked;
                    labelLink.Click -= ControlClicked;
                    Click -= ControlClicked;
                }
                applicationInstalled = value;
            }
        }

        /// <summary>
        /// Read by the ApplicationInstalled and LabelStatusText setters to choose status messages.
        /// </summary>
        public GoogleApplicationType GoogleApplicationType { get; set; }

        public bool ClickEnabled { get; set; }

        public string Caption
        {
            get { return groupControl.Text; }
            set { groupControl.Text = value; }
        }

        public string LabelText
        {
            get { return label.Text; }
            set { label.Text = value; }
        }

        public string LabelStatusText
        {
            get { return labelStatus.Text; }
            set
            {
                // The assigned value is used only while enabled; when disabled it is discarded and
                // a localized message chosen instead.
                if (Enabled)
                {
                    labelStatus.Text = value;
                    return;
                }

                // control disabled
                if (GoogleApplicationType == GoogleApplicationType.CHROME)
                {
                    if (BrowserFinder.IsBrowserIgnored(BrowserType.CHROME))
                    {
                        labelStatus.Text = StaticLanguageManager.language.GetEntry("GoogleApplicationInstalledControl.ChromeIgnored");
                        return;
                    }
                    else
                    {
                        labelStatus.Text = StaticLanguageManager.language.GetEntry("AlteRex.GUI.UserControls.Features.FeatureStatusControl.labelStatus2");
                        return;
                    }
                }
                else
                {
                    labelStatus.Text = StaticLanguageManager.language.GetEntry("AlteRex.GUI.UserControls.Features.FeatureStatusControl.labelStatus2");
                }
            }
        }

        public string LabelButton
        {
            get { return labelLink.Text; }
            set
            {
                // While StaticDataManager.NormalProgramStart is true, assignments are ignored and
                // the current link text stays.
                if (StaticDataManager.NormalProgramStart)
                {
                    return;
                }

                labelLink.Text = value;
            }
        }

        public string DescriptionButton { get; set; }

        public Commons.GUI.StateIconControl StateIcon
        {
            get { return pictureStatus; }
            // Replaces only the field; the control placed in groupControl by InitializeComponent
            // stays where it is.
            set { pictureStatus = value; }
        }

        private void LocalizeFromDesigner()
        {
            // An exception from any lookup is logged and skips the remaining assignments, leaving
            // their designer texts.
            try
            {
                groupControl.Text = StaticLanguageManager.language.GetEntry("FeatureStatusControl.Designer.this.groupControl");
                labelStatus.Text = StaticLanguageManager.language.GetEntry("FeatureStatusControl.Designer.this.labelStatus");
                labelLink.Text = StaticLanguageManager.language.GetEntry("FeatureStatusControl.Designer.this.labelLink");
                label.Text = StaticLanguageManager.language.GetEntry("FeatureStatusControl.Designer.this.label");
            }
            catch (Exception exception)
            {
                Logger.LogException(exception);
            }
        }

        private void Localize()
        {
            try
            {
                labelStatus.Text = StaticLanguageManager.language.GetEntry("FeatureStatusControl.labelStatus");
            }
            catch (Exception exception)
            {
                Logger.LogException(exception);
            }
        }

        private void ControlClicked(object sender, EventArgs e)
        {
            // set wait icon when panel clicked
            // we must set it before invoking event
            StateIcon.SetIconToWait();

            // With no subscribers the wait icon is still set and stays until something else
            // changes it.
            if (ControlClickedEvent != null)
            {
                ControlClickedEvent(sender, e);
            }
        }

        private void MouseClicked(Object sender, MouseEventArgs e)
        {
        }

        private void FeatureStatusControl_EnabledChanged(object sender, EventArgs e)
        {
            // Runs for both enable and disable, so the link color always tracks the current
            // Enabled state.
            labelLink.ForeColor = Enabled ? Color.Blue : Color.Gray;
            if (!Enabled)
            {
                // clear text if control disabled
                LabelStatusText = "";
            }
        }

        /// <summary>
        /// Wired to groupControl.MouseEnter, so the sender passed on is that group.
        /// </summary>
        private void InvolkeShowInfoEvent(object sender, EventArgs e)
        {
            if (ShowInfoEvent != null)
            {
                ShowInfoEvent(sender, e);
            }
        }

        public void SetLinkToClean()
        {
            // Unlike the LabelButton setter, this writes the link text regardless of
            // NormalProgramStart.
            labelLink.Text = StaticLanguageManager.language.GetEntry("AlteRex.GUI.UserControls.Features.FeatureStatusControl.Clean");
        }
    }
}
