/*
 * Runs SQL taken from an XML node against an SQLite database file. PrepareStatement reads the
 * 'path' child, expands its placeholders and checks that the file exists. It then builds a
 * connection and command from 'selectstatement' or, failing that, 'deletestatement'.
 * CheckExistance executes the command as a query and reports whether any row comes back, while
 * DeleteEntry executes it as a non-query. Both log errors instead of throwing and close the
 * connection afterwards.
 */
using System.IO;
using System.Xml;
using Commons.Helper;
using System;
using System.Data.SQLite;

namespace Commons.AbsStates.XmlAccess
{
   internal class SqliteXmlHelper
   {
      /// <summary>
      /// Returns false when the statement cannot be prepared, for example because the database file
      /// is missing, or when opening or querying fails; returns true as soon as the first row is
      /// read.
      /// </summary>
      public static bool CheckExistance(XmlNode node)
      {
         SQLiteConnection con = null;
         SQLiteCommand com = null;
         try
         {
            PrepareStatement(node, ref con, ref com);
         }
         catch (Exception exception)
         {
            Logger.LogException(exception);
            return false;
         }

         try
         {
            SqLiteHelper.Open(con);
            SQLiteDataReader dataReader = SqLiteHelper.ExecuteReader(com);
            while (dataReader.Read())
            {
               return true;
            }
         }
         catch (Exception exception)
         {
            Logger.LogException(exception);
         }
         finally
         {
            // Closing is attempted even after a failed query, and a failure to close is only
            // logged, leaving the result unchanged.
            try
            {
               con.Close();
            }
            catch (Exception exception)
            {
               Logger.LogException(exception);
            }
         }
         return false;
      }

      /// <summary>
      /// Hands back the connection and command through ref parameters; nothing is opened here, so
      /// callers must open the connection themselves.
      /// </summary>
      private static void PrepareStatement(XmlNode sqlitestatementNode, ref SQLiteConnection con, ref SQLiteCommand com)
      {
         var pathNode = sqlitestatementNode.SelectSingleNode("child::path");
         if (pathNode == null)
         {
            throw new Exception("File node has no child node 'path'");
         }

         string path = pathNode.InnerText;
         if (string.IsNullOrEmpty(path))
         {
            throw new Exception("Invalid path node inner text '" + path + "'.");
         }

         path = EnvironmentHelper.ReplaceVariables(path);
         if (!File.Exists(path))
         {
            throw new FileNotFoundException("File '" + path + "' does not exist.");
         }

         // 'selectstatement' takes precedence, and 'deletestatement' is used only when no select
         // is present.
         var selectNode = sqlitestatementNode.SelectSingleNode("child::selectstatement");
         if (selectNode == null)
         {
            selectNode = sqlitestatementNode.SelectSingleNode("child::deletestatement");
         }
         if (selectNode == null)
         {
            throw new Exception("'sqliteentry' node has no child 'selectstatement' or 'deletestatement'.");
         }
         string sqlStatement = selectNode.InnerText;

         string sqlFilenamePath = "Data Source=" + path;
         con = new SQLiteConnection(sqlFilenamePath);
         com = new SQLiteCommand(sqlStatement, con);
      }

      /// <summary>
      /// Executes the statement without reading results; every failure, including a missing file,
      /// is only logged.
      /// </summary>
      public static void DeleteEntry(XmlNode sqliteentry)
      {
         SQLiteConnection con = null;
         SQLiteCommand com = null;

         try
         {
            PrepareStatement(sqliteentry, ref con, ref com);
         }
         catch (Exception exception)
         {
            Logger.LogException(exception);
            return;
         }

         try
         {
            SqLiteHelper.Open(con);
            SqLiteHelper.ExecuteNonQuery(com);
         }
         catch (Exception exception)
         {
            Logger.LogException(exception);
         }
         finally
         {
            try
            {
               con.Close();
            }
            catch (Exception exception)
            {
               Logger.LogException(exception);
            }
         }
      }
   }
}
