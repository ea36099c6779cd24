namespace AntiBrowserSpy.GUI
{
	using System;
	using System.Windows.Forms;

	using AbCommons;
	using AbGUIElements;

	using DevExpress.XtraEditors.Controls;

	using Commons.Helper;
	using Commons.GUI;

	using DevExpress.XtraEditors;
	using Commons;
	using Commons.StaticSettingsKeeper;
	using Commons.DataManager;

	/// <summary>
	/// The form to show infos to the user
	/// </summary>
	public partial class InfoForm : DevExpress.XtraEditors.XtraForm
	{
		/// <summary>
		/// The constructor
		/// </summary>
		public InfoForm()
		{
			// The designer must create the labels before their text can be replaced with the
			// version below.
			this.InitializeComponent();

			// assign version
			this.llblPluginVersion.Text = VersionInfo.VersionInfo.ApplicationVersionString;
			// The second version label shows ApplicationVersion in its ToString form, next to the
			// preformatted ApplicationVersionString above it.
			this.llblCoreVersion.Text = VersionInfo.VersionInfo.ApplicationVersion.ToString();
		}

		/// <summary>
		/// The closing button is pressed
		/// </summary>
		/// <param name="sender">The sending button instance</param>
		/// <param name="ea">The event arguments</param>
		private void ProgramInfoForm_OkButtonClicked(object sender, EventArgs ea)
		{
			this.Close();
		}

		/// <summary>
		/// Although it is wired to the homepage link, this handler opens the log file from the
		/// local application data folder in Notepad.
		/// </summary>
		private void ProgramInfoForm_ProgramHomepageLinkActivated(object sender, LinkLabelLinkClickedEventArgs e)
		{
			// Any failure to start the process or resolve the path is logged, so a click can never
			// throw out of the UI event.
			try
			{
				string url = (Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) + "\\AbGoogleLogFile.txt");
				System.Diagnostics.Process.Start("notepad.exe", url);
			}

			catch (Exception ex)
			{
				Logger.LogException(ex);
			}
		}
	}
}
