/*
 * Checks for and deletes directories named by the 'path' child of an XML node. EnvironmentHelper
 * first expands the placeholders in the path text, and FileXmlHelper.GetFilesList then turns it
 * into candidate entries. Only the entries that currently exist as directories are kept, and
 * deletion removes each of them recursively.
 */
using System.Xml;
using Commons.DataManager;
using Commons.Helper;
using System;
using System.Collections.Generic;
using System.IO;

namespace Commons.AbsStates.XmlAccess
{
   internal class DirectoryXmlHelper
   {
      public static bool CheckExistance(XmlNode node)
      {
         string pathString = GetPathString(node);

         List<string> result = GetDirectoriesList(pathString);
         return result.Count > 0;
      }

      /// <summary>
      /// Throws when the node lacks a 'path' child or its text is empty, so callers only receive a
      /// non-empty, placeholder-expanded path.
      /// </summary>
      private static string GetPathString(XmlNode node)
      {
         var pathNode = node.SelectSingleNode("child::path");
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
         return path;
      }

      public static List<string> GetDirectoriesList(string path)
      {
         List<string> fileOrDirList = FileXmlHelper.GetFilesList(path);

         var returnDirs = new List<string>();

         foreach (var fileOrDir in fileOrDirList)
         {
            if (Directory.Exists(fileOrDir))
            {
               returnDirs.Add(fileOrDir);
            }
         }

         return returnDirs;
      }

      public static void DeleteDirectory(XmlNode node)
      {
         // If no existing directory matches, the loop runs zero times and nothing is deleted.
         List<string> fileOrDirList = GetDirectoriesList(GetPathString(node));
         foreach (var fileOrDir in fileOrDirList)
         {
            StaticDataManager.RecursivelyDeleteFilesOrDirectories(fileOrDir);
         }
      }
   }
}
