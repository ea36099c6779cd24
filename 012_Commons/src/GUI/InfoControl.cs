/*
 * A user control that stays hidden until ShowInfo writes a title and a text into its two labels
 * and then shows it. The group caption is translated only once per instance, on the first ShowInfo
 * call, from the language entry for the application name followed by " info".
 */
using System;
using Commons.DataManager;

namespace Commons.GUI
{
    public partial class InfoControl : DevExpress.XtraEditors.XtraUserControl
    {
        #region Konstruktoren

        /// <summary>
        /// Visible is set before InitializeComponent, so the control starts hidden and appears only
        /// on the first ShowInfo.
        /// </summary>
        public InfoControl()
        {
            // Control nicht anzeigen
            Visible = false;

            // Initialisierung
            InitializeComponent();
        }

        private bool XTranslateCalled = false;

        private void TranslateControl()
        {
            // The flag keeps the caption lookup to the first ShowInfo call, even if the control is
            // shown again.
            if (!XTranslateCalled)
            {
                XTranslateCalled = true;
                // Controltext
                grpInfo.Text = StaticLanguageManager.language.GetEntry(StaticSettingsKeeper.Settings.ApplicationName + " info");
            }
        }
        #endregion

        #region Member

        public void ShowInfo(string title, string langKeyDescription)
        {
            // langKeyBold and langKeyDetails are passed as null, and the four-argument overload
            // never reads them.
            ShowInfo(title, null, langKeyDescription, null);
        }

        private void ShowInfo(string title, string langKeyBold, string langKeyDescription, string langKeyDetails)
		{
			try
			{
                TranslateControl();

				XlblText.Text  = title;
                // The description text is shown exactly as passed, with no language lookup.
                XlblDescr.Text = langKeyDescription;
 
				if (!Visible)
				{
					Show();
				}
			}
            catch (Exception)
			{}
		}
		#endregion
	}
}
