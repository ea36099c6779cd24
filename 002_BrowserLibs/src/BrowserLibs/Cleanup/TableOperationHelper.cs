using System;
using System.Data.Common;
using System.IO;
using System.Data.SQLite;

using Commons.Helper;

namespace BrowserLibs.Cleanup
{
  /// <summary>
  /// Checks and empties one table in a local SQLite file. The table name is always quoted through
  /// QuoteIdentifier before it goes into SQL.
  /// </summary>
  static class TableOperationHelper
  {
    /// <summary>
    /// Does a sql database contains rows in table
    /// </summary>
    /// <param name="pathToDatabaseFile">
    /// File Path to Database containing the searched table
    /// </param>
    /// <param name="tableName">
    /// Name of the Table
    /// </param>
    /// <returns>
    /// true if the table has rows; 
    /// false if the table is empty, cannot be read or there is no file at pathToDatabaseFile
    /// </returns>
    public static bool HasTableRows(string pathToDatabaseFile, string tableName)
    {
      if (!File.Exists(pathToDatabaseFile))
        return false;

      string conString = "Data Source=" + pathToDatabaseFile;

      string selectString = "SELECT * FROM " + QuoteIdentifier(tableName) + ";";

      using (SQLiteConnection con = new SQLiteConnection(conString))
      {
        // Open is called outside the try block, so an error while opening goes back to the caller
        // instead of returning false.
        SqLiteHelper.Open(con);

        using (var com = new SQLiteCommand(selectString, con))

          try
          {
            using (SQLiteDataReader reader = SqLiteHelper.ExecuteReader(com))
            {
              // HasRows is true as soon as one row exists, so the select does not have to read the
              // whole table.
              return reader.HasRows;
            }
          }
          catch (Exception e)
          {
            Logger.LogException(e);
          }
          finally
          {
            try
            {
              con.Close();
            }
            catch (Exception e)
            {
              Logger.LogException(e);
            }
          }
        return false;
      }
    }

    /// <summary>
    /// deletes all rows in table
    /// </summary>
    /// <param name="pathToDatabaseFile">
    /// File Path to Database containing the searched table
    /// </param>
    /// <param name="tableName">
    /// Name of the Table
    /// </param>
    public static void DeleteTableRows(string pathToDatabaseFile, string tableName)
    {
      if (!File.Exists(pathToDatabaseFile))
        return;

      string conString = "Data Source=" + pathToDatabaseFile;

      // VACUUM runs after the delete in the same command, so the file gives the freed space back
      // and the deleted data no longer sits in free pages.
      string deleteString = "DELETE FROM " + QuoteIdentifier(tableName) + "; VACUUM;";

      using (SQLiteConnection con = new SQLiteConnection(conString))
      {
        SqLiteHelper.Open(con);

        using (var com = new SQLiteCommand(deleteString, con))
        try
        {
          SqLiteHelper.ExecuteNonQuery(com);
        }
        catch (Exception e)
        {
          Logger.LogException(e);
        }
        finally
        {
          try
          {
            con.Close();
          }
          catch (Exception e)
          {
            Logger.LogException(e);
          }
        }
      }
    }

    /// <summary>
    /// Wraps the name in double quotes and doubles any inner quote. For example, a"b becomes
    /// "a""b". A null name becomes "".
    /// </summary>
    private static string QuoteIdentifier(string name)
    {
      return "\"" + (name ?? string.Empty).Replace("\"", "\"\"") + "\"";
    }
  }
}
