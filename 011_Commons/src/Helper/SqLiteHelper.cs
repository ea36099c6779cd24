using System.Data.SQLite;

namespace Commons.Helper
{
    /// <summary>
    /// Opens SQLite connections and runs commands, writing each command to the log.
    /// </summary>
    public static class SqLiteHelper
    {
        public static void Open(SQLiteConnection connection)
        {
            if (connection.State != System.Data.ConnectionState.Open)
                connection.Open();
        }

        public static SQLiteDataReader ExecuteReader(SQLiteCommand command)
        {
            Logger.LogDebug("SQLite: " + command.CommandText);
            return command.ExecuteReader();
        }

        public static int ExecuteNonQuery(SQLiteCommand command)
        {
            Logger.LogDebug("SQLite: " + command.CommandText);
            return command.ExecuteNonQuery();
        }
    }
}
