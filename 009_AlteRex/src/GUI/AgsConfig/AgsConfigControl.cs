using System;
using System.Windows.Forms;
using AbGoogleLib;
using Commons.DataManager;
using Commons.Enums;
using Commons.Events;
using Commons.SettingsClasses;
using DevExpress.XtraEditors;

namespace AlteRex.GUI.AgsConfig
{
    /// <summary>
    /// GoogleClean's options: which features "set all to the recommended values" takes care of.
    /// A checked feature is cleaned or switched off, an unchecked one is ignored.
    /// </summary>
    public class AgsConfigControl : XtraUserControl
    {
        private readonly CheckedListBox features = new CheckedListBox { Dock = DockStyle.Fill, CheckOnClick = true };
        private readonly SimpleButton btnSave = new SimpleButton { Dock = DockStyle.Bottom };

        public event d_PreferencesSaved SettingsSaved;

        public AgsConfigControl()
        {
            foreach (AgsActions action in Enum.GetValues(typeof(AgsActions)))
            {
                if (action == AgsActions.INFO_AUTOUPDATE)
                    continue;
                features.Items.Add(action, PreferencesManager.GetPreference(action) != AgsEnum.CleanerSetting.IGNORE);
            }
            btnSave.Text = StaticLanguageManager.language != null ? StaticLanguageManager.language.GetEntry("AntiBrowserSpy.SaveAndClose") : "OK";
            btnSave.Click += (sender, e) => Save();
            Controls.Add(features);
            Controls.Add(btnSave);
        }

        public void Save()
        {
            for (int i = 0; i < features.Items.Count; i++)
            {
                var action = (AgsActions)features.Items[i];
                short wanted = AgsEnumHelper.IsCleaner(action) ? AgsEnum.CleanerSetting.ON : AgsEnum.CleanerSetting.OFF;
                PreferencesManager.SavePreference(action, features.GetItemChecked(i) ? wanted : AgsEnum.CleanerSetting.IGNORE);
            }
            GlobalEvents.InvokePreferencesChangesByUser();
            if (SettingsSaved != null)
                SettingsSaved(false);
        }
    }
}
