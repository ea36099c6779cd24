namespace BrowserBackupPlugin
{
    /// <summary>
    /// The backup plug-in's entries in the settings store.
    /// </summary>
    public static class CommonPluginSettings
    {
        public class Setting
        {
            public readonly string key;

            public Setting(string key)
            {
                this.key = key;
            }
        }

        public const string on = "on";

        /// <summary>Scheduled backups of all browsers: on or off.</summary>
        public static readonly Setting EnableEverything = new Setting("BrowserBackup.EnableEverything");
        /// <summary>The folder the backups go to.</summary>
        public static readonly Setting SavedProfileDirectory = new Setting("BrowserBackup.SavedProfileDirectory");
        /// <summary>Whether backups are encrypted, itself encrypted with its key.</summary>
        public static readonly Setting encryptasbackup = new Setting("BrowserBackup.EncryptAsBackup");
        public static readonly Setting encryptpassword = new Setting("BrowserBackup.EncryptPassword");
    }

    public static class PluginSpecificSettings
    {
        /// <summary>
        /// What follows the backup folder before the dated folder of each backup.
        /// </summary>
        public const string PreDateTimePath = "";
    }

    /// <summary>
    /// Messages of the zip handling; the unpacker recognises its failures by them.
    /// </summary>
    public static class Resources
    {
        public const string passwordcancled = "The backup is encrypted and no password was given.";
        public const string didnotexist = "The backup file does not exist.";
    }
}

/// <summary>
/// The program's encoded string tables. Their tables and decoding routines are not in the tree, so
/// every look-up ends with MissingManifestResourceException.
/// </summary>
internal static class StringDecoder
{
    public static string DecodeString(int id)
    {
        throw new System.Resources.MissingManifestResourceException("String table entry " + id + " is not available.");
    }
}

internal static class StringTable
{
    public static string ep(int id)
    {
        return StringDecoder.DecodeString(id);
    }
}
