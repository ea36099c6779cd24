/*
 * Runs whole-table SQL against a SQLite file: one method asks whether a table has any row, and the
 * other deletes every row. Both return quietly, with false or no action, when the file does not
 * exist. Both open the connection outside their try block, so an open failure reaches the caller.
 * Failures of the query itself are logged instead of thrown.
 */
using System;
using System.IO;
using System.Data.SQLite;

using Commons.Helper;

internal static class FilePatternHelper
{
    public static bool QueryHasRows(string databasePath, string tableName)
    {
        if (!File.Exists(databasePath))
        {
            return false;
        }

        string connectionString = @"Data Source=" + databasePath;

        using (SQLiteConnection connection = new SQLiteConnection(connectionString))
        {
            SqLiteHelper.Open(connection);

            using (SQLiteCommand command = new SQLiteCommand(
                "SELECT * FROM " + QuoteIdentifier(tableName), connection))
            {
                try
                {
                    // HasRows is read before the reader is disposed. A nonexistent table or any
                    // query error is logged, and the method falls through to return false.
                    using (SQLiteDataReader reader = SqLiteHelper.ExecuteReader(command))
                    {
                        return reader.HasRows;
                    }
                }
                catch (Exception ex)
                {
                    Logger.LogException(ex);
                }
                finally
                {
                    // The connection is closed in finally, and a failure while closing is only
                    // logged.
                    try
                    {
                        connection.Close();
                    }
                    catch (Exception closeEx)
                    {
                        Logger.LogException(closeEx);
                    }
                }

                return false;
            }
        }
    }

    public static void ExecuteStatement(string databasePath, string tableName)
    {
        if (!File.Exists(databasePath))
        {
            return;
        }

        string connectionString = @"Data Source=" + databasePath;

        using (SQLiteConnection connection = new SQLiteConnection(connectionString))
        {
            SqLiteHelper.Open(connection);

            using (SQLiteCommand command = new SQLiteCommand(
                "DELETE FROM " + QuoteIdentifier(tableName), connection))
            {
                try
                {
                    SqLiteHelper.ExecuteNonQuery(command);
                }
                catch (Exception ex)
                {
                    Logger.LogException(ex);
                }
                finally
                {
                    try
                    {
                        connection.Close();
                    }
                    catch (Exception closeEx)
                    {
                        Logger.LogException(closeEx);
                    }
                }
            }
        }
    }

    /// <summary>
    /// Wraps the name in double quotes and doubles any quote inside it, so SQLite reads it as a
    /// single identifier. For example, downloads becomes "downloads" and a"b becomes "a""b". A null
    /// name is treated as empty.
    /// </summary>
    private static string QuoteIdentifier(string identifier)
    {
        return "\"" + (identifier ?? string.Empty).Replace("\"", "\"\"") + "\"";
    }
}
