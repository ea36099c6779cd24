/*
 * Hosts a scheduler wizard control in a form that starts hidden and keeps its title in step with
 * the current language. The constructor sets the title and subscribes to language changes, but the
 * scheduler exists only after InitSchedulerControl runs. That method wraps an external
 * SchedulerControl, fills in missing language entries, rejects missing settings or plugin path,
 * initializes the scheduler for the Tentacle and MOT job kinds, then docks it and listens for both
 * wizard completions. Each completion hides the form and reports to
 * EventHandlers.MotJobWasScheduled with a flag telling which kind finished.
 */
using System;
using System.ComponentModel;
using DevExpress.XtraEditors;
using DevExpress.XtraScheduler;
using System.Drawing;

using Commons;
using StaticSettingsKeeper = Commons.StaticSettingsKeeper;
using Commons.Helper;
using Commons.DataManager;
using AbScheduler;

//AbSchedulerForm: The Form to appear with the Wizards Scheduler Control 
namespace SchedulingPlugin.GUI.Wizards {
    public class AbSchedulerForm : XtraForm {
        /// <summary>
        /// Stays null until InitSchedulerControl is called.
        /// </summary>
        public AbScheduler.AbScheduler schedulerControl;
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        public AbSchedulerForm() {
            InitializeComponent();
            // Any exception from this first title lookup is ignored, so construction still
            // succeeds, and later language changes update the title through the event.
            try {
                StaticLanguageManager_LanguageChanged();
            } catch (Exception) { };
            StaticLanguageManager.LanguageChanged += new LanguageChangedDelegate(StaticLanguageManager_LanguageChanged);

            //Start closed 
            this.Visible = false;
        }

        private void StaticLanguageManager_LanguageChanged() {
            this.Text = Commons.DataManager.StaticLanguageManager.language.GetEntry("Tentacle_Job_System_Main_Form");
        }

        /// <summary>
        /// Call before showing the form. Each call builds a new wrapper, adds it to Controls and
        /// subscribes its events again.
        /// </summary>
        public void InitSchedulerControl(SchedulerControl externalSchedulerControl) {
            schedulerControl = new AbScheduler.AbScheduler(externalSchedulerControl);

            //Initialize the Scheduler with the Custom StartupPath 
            string schedulingPluginCode = System.Windows.Forms.Application.StartupPath + @"\Plugins\SchedulingPlugin.dll";
            // Both entries are read before the checks below so that null values can be replaced
            // with fallbacks instead of being passed on.
            string Adv_Header_Tentacle_Scheduler_Dialog = StaticLanguageManager.language.GetEntry("Adv_Header_Tentacle_Scheduler_Dialog");
            string Memind_Label_Tentacle_Extensive = StaticLanguageManager.language.GetEntry("Memind_Label_Tentacle_Extensive");

            // The settings keeper is enabled with the TENTACLE folder before initialization, then
            // enabled again with a null folder once initialization succeeds.
            schedulerControl.EnableSettingsKeeper(StaticSettingsKeeper.Settings.Sk, SettingsKeeperFolder.TENTACLE);

            #region security checks
            if (Adv_Header_Tentacle_Scheduler_Dialog == null) {
                Logger.LogError("Adv_Header_Tentacle_Scheduler_Dialog is not set in language file.");
                Adv_Header_Tentacle_Scheduler_Dialog = String.Empty;
            }
            if (Memind_Label_Tentacle_Extensive == null) {
                Logger.LogError("Memind_Label_Tentacle_Extensive is not set in language file.");
                // The fallback is the numeric value of ImageNames.HelpExtensive, written as a
                // string.
                Memind_Label_Tentacle_Extensive = ((int)ImageNames.HelpExtensive).ToString();
            }
            // These checks throw outside the try block below, so they reach the caller rather than
            // HandleFatalException.
            if (StaticSettingsKeeper.Settings.Sk == null) {
                throw new Exception("StaticSettingsKeeper.Settings.Sk is not initialized");
            }
            if (schedulingPluginCode == null) {
                throw new Exception("The Path of the Plugin SchedulingPlugin.dll needs to be non NULL");
            }
            // An empty path is rejected with the same message as a null one.
            if (schedulingPluginCode.Length == 0) {
                throw new Exception("The Path of the Plugin SchedulingPlugin.dll needs to be non NULL");
            }
            #endregion


            // A failure here goes to HandleFatalException, after which the control is still docked
            // and added to the form.
            try {
                schedulerControl.InitializeScheduler(StaticSettingsKeeper.Settings.Sk, schedulingPluginCode, TaskThreadMethodName.TENTACLEJOBWIZARD, TaskThreadMethodName.TENTACLEJOBWIZARD_MOT, StaticLanguageManager.language, Adv_Header_Tentacle_Scheduler_Dialog, Memind_Label_Tentacle_Extensive);

                schedulerControl.EnableSettingsKeeper(StaticSettingsKeeper.Settings.Sk, null);
                ScheduleTask.StaticJobIsScheduled(TaskThreadMethodName.TENTACLEJOBWIZARD); 
            } catch (Exception ex) {
                Logger.HandleFatalException(ex);
            }

            //add the Control to the Form 
            schedulerControl.Dock = System.Windows.Forms.DockStyle.Fill;
            this.Controls.Add(schedulerControl);
            schedulerControl.Visible = true;
            // Both handlers hide the form. The Tentacle finish passes true and the MOT finish
            // passes false.
            schedulerControl.TimeWizardFinishedSuccessfully += new EventHandler(schedulerControl_TimeWizardFinishedSuccessfully);
            schedulerControl.TimeWizardFinishedMotSuccessfully += new EventHandler(schedulerControl_TimeWizardFinishedMotSuccessfully);
        }

        /// <summary>
        /// Hide the SchedulingForm when finishing with MOT Job
        /// </summary>
        void schedulerControl_TimeWizardFinishedMotSuccessfully(object sender, EventArgs e) {
            Hide();
            EventHandlers.MotJobWasScheduled(false);
        }

        /// <summary>
        /// Hide the SchedulingForm when finishing with Tentacle Job
        /// </summary>
        void schedulerControl_TimeWizardFinishedSuccessfully(object sender, EventArgs e) {
            Hide();
            EventHandlers.MotJobWasScheduled(true);
        }

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose(bool disposing) {
            // The designer container is disposed only on an explicit Dispose call, not when
            // disposing is false.
            if (disposing && (components != null)) {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Komponentendesigner-generierter Code

        /// <summary>
        /// Erforderliche Methode für die Designerunterstützung.
        /// Der Inhalt der Methode darf nicht mit dem Code-Editor geändert werden.
        /// </summary>
        private void InitializeComponent() {
            System.ComponentModel.ComponentResourceManager resources = new global::BrowserMaske.Properties.BlankResources(typeof(AbSchedulerForm));
            this.SuspendLayout();
            // 
            // AbSchedulerForm
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(961, 603);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "AbSchedulerForm";
            this.Text = "AbSchedulerForm";
            this.ResumeLayout(false);

        }

        #endregion



    }
}
