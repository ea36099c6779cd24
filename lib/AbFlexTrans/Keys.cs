namespace AbFlexTrans
{
    /// <summary>Keys of the backup tips.</summary>
    public static class Tips
    {
        public const string created_backup = "Tips.created_backup";
        public const string backup_is_running = "Tips.backup_is_running";
        public const string backup_finish = "Tips.backup_finish";
        public const string directory_doesnt_exist_create = "Tips.directory_doesnt_exist_create";
        public const string error_see_log_report = "Tips.error_see_log_report";
    }

    /// <summary>Keys of the browser backup plug-in.</summary>
    public static class BrowserBackupPlugin
    {
        public const string missing_setting_var = "BrowserBackupPlugin.missing_setting_var";
    }
}
