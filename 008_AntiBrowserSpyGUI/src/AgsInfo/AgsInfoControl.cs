/*
 * Turns each AgsActions value into a localized title and action text and shows them in the
 * embedded InfoControl. The constructor builds the child control, disables it when
 * StaticDataManager.NormalProgramStart is true, blanks its text and only then makes it visible,
 * since the designer creates it hidden. ShowAgsActionInfo re-enables the child if needed, resolves
 * both texts through StaticLanguageManager.language and passes them to ShowInfo in one call. The
 * language entry keys are built from Constants.ApplicationName plus a suffix per action, so
 * StaticLanguageManager.language must be loaded before the control is created or the method is
 * called.
 */
namespace AntiBrowserSpy.GUI.AgsInfo
{
	using System.Windows.Forms;

	using Commons;
	using Commons.DataManager;

	using Ags.Commons;

	using DevExpress.XtraEditors;
	using Commons.Enums;

	/// <summary>
	/// Control used for showing information to the user about the progress of the application's operation
	/// </summary>
	public partial class AgsInfoControl : DevExpress.XtraEditors.XtraUserControl
	{
		/// <summary>
		/// Creates the child control, then sets its enabled state, clears it and shows it, in that
		/// order.
		/// </summary>
		public AgsInfoControl()
		{
			// Must run first: infoControl is only assigned inside InitializeComponent, so touching
			// it earlier would dereference null.
			this.InitializeComponent();

			// disable control on a normal program start
			this.infoControl.Enabled = !StaticDataManager.NormalProgramStart;

			// reset info panel
			this.infoControl.ShowInfo(string.Empty, string.Empty);
			// The designer sets Visible to false; the panel appears only here, after its text has
			// been reset to empty, so no designer default text is ever shown.
			this.infoControl.Visible = true;
		}

		/// <summary>
		/// Show information about the operations in AGS
		/// </summary>
		/// <param name="action">The action to show information for</param>
		public void ShowAgsActionInfo(AgsActions action)
		{
			// Both texts start empty so that an action with no matching case still reaches
			// ShowInfo with a defined pair of values.
			string titleText = string.Empty;
			string actionText = string.Empty;

			// enable control
			if (!this.infoControl.Enabled)
			{
				// Once enabled here the control is never disabled again by this class, so a
				// control that was disabled at a normal start becomes active on its first action.
				this.infoControl.Enabled = true;
			}

			// Each case reads two entries whose keys differ only in Title or Action. For
			// AgsActions.Rules, the keys are Constants.ApplicationName followed by
			// ".UC_InfoControl_Title_Rules" and ".UC_InfoControl_Action_Rules". Adding an enum
			// member needs a new case here plus both entries in the language data.
			switch (action)
			{
				case AgsActions.Init:
					titleText = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".UC_InfoControl_Title_Init");
					actionText = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".UC_InfoControl_Action_Init");
					break;

				// Keys are case-sensitive strings built by concatenation, so each suffix must
				// match the language data exactly, independent of the enum member name.
				case AgsActions.CleanupBrowser:
					titleText = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".UC_InfoControl_Title_CleanupBrowser");
					actionText = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".UC_InfoControl_Action_CleanupBrowser");
					break;

				case AgsActions.FlexibleCleanup:
					titleText = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".UC_InfoControl_Title_FlexibleCleanup");
					actionText = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".UC_InfoControl_Action_FlexibleCleanup");
					break;

				// The suffix LogDowload is used exactly as written for both keys, so the language
				// entries have to use the same spelling.
				case AgsActions.LogDowload:
					titleText = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".UC_InfoControl_Title_LogDowload");
					actionText = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".UC_InfoControl_Action_LogDowload");
					break;

				case AgsActions.Deactivate:
					titleText = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".UC_InfoControl_Title_Deactivate");
					actionText = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".UC_InfoControl_Action_Deactivate");
					break;

				case AgsActions.Shutdown:
					titleText = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".UC_InfoControl_Title_Shutdown");
					actionText = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".UC_InfoControl_Action_Shutdown");
					break;

				case AgsActions.ShowOperationsLog:
					titleText = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".UC_InfoControl_Title_ShowOperationsLog");
					actionText = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".UC_InfoControl_Action_ShowOperationsLog");
					break;

				case AgsActions.CheckForUpdates:
					titleText = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".UC_InfoControl_Title_CheckForUpdates");
					actionText = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".UC_InfoControl_Action_CheckForUpdates");
					break;

				case AgsActions.ForceActivation:
					titleText = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".UC_InfoControl_Title_ForceActivation");
					actionText = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".UC_InfoControl_Action_ForceActivation");
					break;

				case AgsActions.ActivateLicenseCode:
					titleText = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".UC_InfoControl_Title_ActivateLicenseCode");
					actionText = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".UC_InfoControl_Action_ActivateLicenseCode");
					break;

				case AgsActions.CreateLicenseCode:
					titleText = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".UC_InfoControl_Title_CreateLicenseCode");
					actionText = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".UC_InfoControl_Action_CreateLicenseCode");
					break;

				case AgsActions.SendFeedback:
					titleText = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".UC_InfoControl_Title_SendFeedback");
					actionText = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".UC_InfoControl_Action_SendFeedback");
					break;

				case AgsActions.ShowUserDocumentation:
					titleText = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".UC_InfoControl_Title_ShowUserDocumentation");
					actionText = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".UC_InfoControl_Action_ShowUserDocumentation");
					break;

				case AgsActions.ShowDonationPage:
					titleText = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".UC_InfoControl_Title_ShowDonationPage");
					actionText = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".UC_InfoControl_Action_ShowDonationPage");
					break;

				case AgsActions.VisitHomepage:
					titleText = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".UC_InfoControl_Title_VisitHomepage");
					actionText = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".UC_InfoControl_Action_VisitHomepage");
					break;

				case AgsActions.ViewLogFile:
					titleText = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".UC_InfoControl_Title_ViewLogFile");
					actionText = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".UC_InfoControl_Action_ViewLogFile");
					break;

				case AgsActions.AutorunSettings:
					titleText = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".UC_InfoControl_Title_AutorunSettings");
					actionText = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".UC_InfoControl_Action_AutorunSettings");
					break;

				// StartFlexibleCleanup and StopFlexibleCleanup have their own keys, separate from
				// the FlexibleCleanup case, so each of the three can show different text.
				case AgsActions.StartFlexibleCleanup:
					titleText = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".UC_InfoControl_Title_StartFlexibleCleanup");
					actionText = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".UC_InfoControl_Action_StartFlexibleCleanup");
					break;

				case AgsActions.StopFlexibleCleanup:
					titleText = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".UC_InfoControl_Title_StopFlexibleCleanup");
					actionText = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".UC_InfoControl_Action_StopFlexibleCleanup");
					break;

				case AgsActions.DisplayOptions:
					titleText = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".UC_InfoControl_Title_DisplayOptions");
					actionText = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".UC_InfoControl_Action_DisplayOptions");
					break;

				case AgsActions.PluginOptions:
					titleText = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".UC_InfoControl_Title_PluginOptions");
					actionText = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".UC_InfoControl_Action_PluginOptions");
					break;

				case AgsActions.BrowserOptions:
					titleText = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".UC_InfoControl_Title_BrowserOptions");
					actionText = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".UC_InfoControl_Action_BrowserOptions");
					break;

				case AgsActions.WindowsIntegration:
					titleText = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".UC_InfoControl_Title_WindowsIntegration");
					actionText = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".UC_InfoControl_Action_WindowsIntegration");
					break;

				case AgsActions.About:
					titleText = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".UC_InfoControl_Title_About");
					actionText = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".UC_InfoControl_Action_About");
					break;

				case AgsActions.Filters:
					titleText = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".UC_InfoControl_Title_Filters");
					actionText = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".UC_InfoControl_Action_Filters");
					break;

				case AgsActions.Rules:
					titleText = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".UC_InfoControl_Title_Rules");
					actionText = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".UC_InfoControl_Action_Rules");
					break;

				// Any other value, including one cast from an undefined integer, leaves both texts
				// empty.
				default:
					break;
			}

			// Always called, even after the default branch, so an unmatched action clears the
			// panel instead of leaving the previous message on screen.
			this.infoControl.ShowInfo(titleText, actionText);
		}
	}
}
