/*
 * Lists, deletes and checks browsing history in the places.sqlite file of the Mozilla profile
 * folder. RefreshHistoryEntries reads the HOST_NAMES table and publishes it through
 * StaticActionsHub. DeleteHistroy empties several tables, reports the result, then calls
 * RefreshHistoryEntries so that the published list reflects the emptied table. CleanNeeded looks
 * only at MOZ_HISTORYVISITS. Each method returns without opening the database when the file does
 * not exist, and each catches and logs its own exceptions, with SQLite errors logged as expected
 * ones.
 */
#region Using Directives

using System.Collections.Generic;
using System.IO;
using System.Data.Common;
using System.Data.SQLite;
using Commons.DataManager.BrowserTypeFinder;
using Commons.DataManager.FileFinder;
using Commons.Helper;
using Commons.DataManager;
using BrowserLibs.Cleanup.EventManager;
using BrowserLibs.Cleanup.Interfaces;

#endregion

[System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Naming",
    "CA1704:IdentifiersShouldBeSpelledCorrectly", MessageId = "Histro")]
internal sealed class Firefox2HistoryProvider : IHistoryProvider
{
    #region IHistoryProvider Members

    /// <inheritdoc />
    public void RefreshHistoryEntries()
    {
        try
        {
            List<string[]> listView = new List<string[]>();

            string historyFilePath = PlacesFilePath;

            if (!File.Exists(historyFilePath))
            {
                // With no file, no refresh is published at all.
                return;
            }

            string connectionString = @"Data Source=" + historyFilePath;

            SQLiteConnection connection = new SQLiteConnection(connectionString);

            string hostNameCommandString = "SELECT * FROM HOST_NAMES";
            SQLiteCommand hostNameCommand = new SQLiteCommand(hostNameCommandString, connection);

            SqLiteHelper.Open(connection);

            SQLiteDataReader dataReader = SqLiteHelper.ExecuteReader(hostNameCommand);
            while (dataReader.Read())
            {
                // Each row becomes a three-element array: the first two columns as text, and an
                // empty third slot.
                string[] item = new string[3];
                item[0] = dataReader[0].ToString();
                item[1] = dataReader[1].ToString();
                item[2] = string.Empty;
                listView.Add(item);
            }

            // Close database
            connection.Close();

            // The rows are copied into the string[][] that RefreshHistoryList takes. When there
            // are no rows, an empty array is still published.
            string[][] strArr = new string[listView.Count][];
            for (int i = 0; i < listView.Count; i++)
            {
                strArr[i] = listView[i];
            }

            StaticActionsHub.RefreshHistoryList(strArr);
        }
        catch (System.TimeoutException ex)
        {
            Logger.LogException(ex);
        }
        catch (SQLiteException dbEx)
        {
            Logger.LogExpectedException(dbEx);
        }
        catch (System.Exception expt)
        {
            Logger.LogException(expt);
        }
    }

    /// <inheritdoc />
    public void DeleteHistroy()
    {
        try
        {
            string placesPath = PlacesFilePath;

            if (!File.Exists(placesPath))
            {
                return;
            }

            string connectionString = @"Data Source=" + placesPath;

            using (SQLiteConnection connection = new SQLiteConnection(connectionString))
            {
                // All five statements are built before the connection opens and run in this order
                // on one connection. A failing statement is logged and the remaining ones still
                // run.
                List<SQLiteCommand> cmds = new List<SQLiteCommand>();
                cmds.Add(new SQLiteCommand("DELETE FROM MOZ_DOWNLOADS", connection));
                cmds.Add(new SQLiteCommand("DELETE FROM MOZ_PLACES", connection));
                cmds.Add(new SQLiteCommand("DELETE FROM MOZ_HISTORYVISITS", connection));
                // Only bookmark rows whose fk differs from an empty string are removed. Rows whose
                // fk is empty or NULL stay, since in SQL a comparison with NULL is not true.
                cmds.Add(new SQLiteCommand("DELETE FROM MOZ_BOOKMARKS WHERE fk != ''", connection));
                cmds.Add(new SQLiteCommand("DELETE FROM HOST_NAMES", connection));

                try
                {
                    SqLiteHelper.Open(connection);

                    foreach (SQLiteCommand cmd in cmds)
                    {
                        try
                        {
                            SqLiteHelper.ExecuteNonQuery(cmd);
                        }
                        catch (System.Exception ex)
                        {
                            Logger.LogException(ex);
                        }
                    }
                }
                catch (System.Exception ex)
                {
                    Logger.LogException(ex);
                }
                finally
                {
                    connection.Close();
                }
            }

            // The success flag is passed as true whenever this point is reached; failures of
            // single statements above are only logged.
            StaticActionsHub.DeleteHistry(true, BrowserType.FIREFOX_3);

            this.RefreshHistoryEntries();
        }
        catch (System.TimeoutException toe)
        {
            Logger.LogException(toe);
        }
        catch (SQLiteException dbEx)
        {
            Logger.LogExpectedException(dbEx);
        }
        catch (System.Exception expt)
        {
            // A general failure goes unlogged only when scheduled tasks are running and Firefox is
            // active at that moment. In every other case it is logged.
            bool showEx = true;

            if (StaticDataManager.RunningScheduledTasks)
            {
                if (AbProcessManager.ProcessChecker.IsActive(AbProcessManager.KnownProcess.FireFox))
                {
                    showEx = false;
                }
            }

            if (showEx)
            {
                Logger.LogException(expt);   
            }
        }
    }

    /// <inheritdoc />
    public bool CleanNeeded()
    {
        try
        {
            string placesPath = PlacesFilePath;

            if (!File.Exists(placesPath))
            {
                return false;
            }

            string connectionString = @"Data Source=" + placesPath;
            using (SQLiteConnection connection = new SQLiteConnection(connectionString))
            {
                using (SQLiteCommand cmd = new
                    SQLiteCommand("SELECT * FROM MOZ_HISTORYVISITS", connection))
                {
                    // The first row read is enough: the connection is closed and true is returned
                    // at once, so the loop body runs at most one time.
                    SqLiteHelper.Open(connection);
                    SQLiteDataReader reader = SqLiteHelper.ExecuteReader(cmd);
                    while (reader.Read())
                    {
                        connection.Close();
                        return true;
                    }

                    connection.Close();

                    return false;
                }
            }
        }
        catch (System.TimeoutException timeOuE)
        {
            // Any failure is logged and yields false, so an error reads as nothing to clean.
            Logger.LogException(timeOuE);
            return false;
        }
        catch (System.Exception ex)
        {
            Logger.LogException(ex);
            return false;
        }
    }

    #endregion

    /// <summary>
    /// Recomputed from the Mozilla profile folder on every access rather than stored.
    /// </summary>
    private static string PlacesFilePath
    {
        get
        {
            return Path.Combine(UserProfileFinder.GetMozillaProfileDir(),
                "places.sqlite");
        }
    }
}
