/*
 * Saves all browser data into a new folder, named for the current time, under the saved profile
 * directory. Notifications are shown before and after the save. The work runs only when the global
 * enable setting is on. Settings are read from the shared settings keeper, and the encryption flag
 * is decrypted when it is present. The save itself is handed to LoadSaveAllForm.SaveAll, and after
 * a failure it is retried once if the user asks for it.
 */
using System;
using System.Collections.Generic;
using BrowserBackupPlugin;
using BrowserBackupPlugin.GUI.Menus;
using Commons;
using Commons.DataManager;
using Commons.DataManager.BrowserTypeFinder;
using Commons.Encryption;
using Commons.GUI.Notification;
using Commons.Helper;

sealed class BackupSchedulingOption : SchedulingOption
{
    public BackupSchedulingOption(string optionname)
        : base(optionname)
    {
    }
    /// <summary>
    /// No element is ever added to browserSelection, so every return path gives back an empty list.
    /// </summary>
    public override List<BrowserType> ExecuteSchedulingOption(bool browserStatus, List<BrowserType> installedbrowsers, string browserDirectory, List<string> browserProcesses, List<string> browserLinks)
    {
        List<BrowserType> browserSelection = new List<BrowserType>();
        AbSettingsKeeper.SettingEntry status = Commons.StaticSettingsKeeper.Settings.Sk.GetEntry(CommonPluginSettings.EnableEverything.key);
        // If the entry is missing or has any value other than on, nothing is shown or saved.
        if (status != null && status.Value.Equals(CommonPluginSettings.on))
        {
            string title = StaticLanguageManager.language.GetEntry(AbFlexTrans.Tips.created_backup);
            string text = StaticLanguageManager.language.GetEntry(AbFlexTrans.Tips.backup_is_running);
            string finish = StaticLanguageManager.language.GetEntry(AbFlexTrans.Tips.backup_finish);
            NotifyTool.ShowNotification(title, text);
            AbSettingsKeeper.SettingEntry profileDirectory = Commons.StaticSettingsKeeper.Settings.Sk.GetEntry(CommonPluginSettings.SavedProfileDirectory.key);
            if (profileDirectory == null)
            {
                Logger.LogError(AbFlexTrans.BrowserBackupPlugin.missing_setting_var);
                return browserSelection;
            }
            // This is plain string concatenation, so PreDateTimePath must supply any path
            // separator that is needed.
            string destination = profileDirectory.Value + PluginSpecificSettings.PreDateTimePath;


            // The base folder is never created here. If it is missing, a warning is shown and the
            // method returns before any save.
            if (!System.IO.Directory.Exists(destination))
            {
                string dircreate = StaticLanguageManager.language.GetEntry(AbFlexTrans.Tips.directory_doesnt_exist_create, destination);
                NotifiactionForm.ShowNotifiactionForm(dircreate, NotifiactionForm.NotifiactionFormType.Warning);
                return browserSelection;
            }

            AbSettingsKeeper.SettingEntry encryptEntry = Commons.StaticSettingsKeeper.Settings.Sk.GetEntry(CommonPluginSettings.encryptasbackup.key);
            string isencrypted = encryptEntry != null ? encryptEntry.Value : string.Empty;
            // An empty string means the entry was missing or blank. Only a non-empty value is
            // decrypted, using the setting key.
            if (isencrypted.Length > 0)
            {
                isencrypted = Crypt.DecryptMessage(isencrypted, CommonPluginSettings.encryptasbackup.key); //decrypt value only when not empty
            }
            AbSettingsKeeper.SettingEntry passwordEntry = Commons.StaticSettingsKeeper.Settings.Sk.GetEntry(CommonPluginSettings.encryptpassword.key);
            string encryptionPassword = passwordEntry != null ? passwordEntry.Value : string.Empty;

            // The parts are not zero-padded, so month 3, day 7, hour 9 and minute 5 give a folder
            // ending in -3-7-9-5, followed by a separator. Two runs within the same minute use the
            // same folder.
            string timestamp = System.IO.Path.Combine(destination, DateTime.Now.Year + "-" + DateTime.Now.Month + "-" + DateTime.Now.Day + "-" + DateTime.Now.Hour + "-" + DateTime.Now.Minute) + System.IO.Path.DirectorySeparatorChar;
            destination = timestamp;
            try
            {
                new LoadSaveAllForm().SaveAll(destination, false, isencrypted, encryptionPassword);
            }
            catch (Exception ex)
            {
                Logger.LogException(ex);
                string notifyErrorMessage = StaticLanguageManager.language.GetEntry(AbFlexTrans.Tips.error_see_log_report);
                // A true result makes exactly one more attempt with the same arguments. A second
                // failure goes to HandleFatalException.
                bool repeat = NotifiactionForm.ShowNotifiactionForm(notifyErrorMessage, NotifiactionForm.NotifiactionFormType.Warning);
                if (repeat)
                {
                    try
                    {
                        new LoadSaveAllForm().SaveAll(destination, false, isencrypted, encryptionPassword);
                    }
                    catch (Exception ex2)
                    {
                        Logger.HandleFatalException(ex2);
                    }
                }
            }
            // This blocks the calling thread for eleven seconds before the finish notification is
            // shown.
            System.Threading.Thread.Sleep(11000);
            NotifyTool.ShowNotification(title, finish);
        }
        return browserSelection;
    }
}
