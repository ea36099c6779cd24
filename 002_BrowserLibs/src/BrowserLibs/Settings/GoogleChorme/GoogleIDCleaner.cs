using System.Data.SQLite;
using System.IO;
using Commons.DataManager.BrowserTypeFinder;
using Commons.Helper;

namespace BrowserLibs.Settings.GoogleChorme
{
    /// <summary>
    /// Chrome is anonymous towards Google while its cookie store holds no Google cookie (the one
    /// that carries the Google ID).
    /// </summary>
    public static class GoogleIDCleaner
    {
        public static bool isChromeAnonymous()
        {
            string cookies = BrowserFinder.GetChromeUserProfilePath("Cookies");
            if (!File.Exists(cookies))
                return true;
            using (var connection = new SQLiteConnection("Data Source=" + cookies))
            {
                SqLiteHelper.Open(connection);
                using (var command = new SQLiteCommand("SELECT COUNT(*) FROM cookies WHERE host_key LIKE @host", connection))
                {
                    command.Parameters.AddWithValue("@host", "%google.%");
                    return System.Convert.ToInt64(command.ExecuteScalar()) == 0;
                }
            }
        }
    }
}
