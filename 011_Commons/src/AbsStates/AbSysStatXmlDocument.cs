/*
 * Loads XML documents that are kept on disk in encrypted form with the extension .snf. Load turns
 * an existing plain .xml file into its .snf counterpart through ConvertToSnf. When the .xml is
 * absent it falls back to the .snf of the same name. In both cases it decrypts the .snf text with
 * Crypt and parses the result with LoadXml.
 */
#region

using System;
using System.IO;
using System.Xml;
using Commons.DataManager;
using Commons.Encryption;

#endregion

namespace Commons.AbsStates
{
   internal class AbSysStatXmlDocument : XmlDocument
   {
      public override void Load(string filename)
      {
         // The path is lowercased so the extension test and the Replace calls ignore case, e.g.
         // 'States.XML' becomes 'states.xml' and maps to 'states.snf'; a name not ending in .xml
         // is loaded as an encrypted file without any conversion.
         var loadfilename = filename = filename.ToLower();

         if (filename.EndsWith(".xml"))
         {
            if (File.Exists(filename))
            {
               var xmlfile = new FileInfo(filename);
               if (xmlfile.DirectoryName != null)
               {
                  var snfDeFile = Path.Combine(xmlfile.DirectoryName, xmlfile.Name.Replace(".xml", ".snf"));
                  ConvertToSnf(filename, snfDeFile);
                  loadfilename = snfDeFile;
               }
            }
            else
            {
               loadfilename = filename.Replace(".xml", ".snf");
            }
         }
         var xmlContent = LoadSnfFile(loadfilename);
         LoadXml(xmlContent);
      }

      private static string LoadSnfFile(string filename)
      {
         using (var file = new StreamReader(filename))
         {
            string encMessage = file.ReadToEnd();
            file.Close();

            string message = Crypt.DecryptMessage(encMessage, string.Empty);
            return message;
         }
      }

      internal static void ConvertToSnf(string filename, string outputFilename)
      {
         if (!filename.ToLower().EndsWith(".xml"))
         {
            return;
         }
         using (var file = new StreamReader(filename))
         {
            string message = file.ReadToEnd();
            file.Close();

            string encPin = Crypt.EncryptMessage(message, "ENCRYPTION_KEY_PLACEHOLDER");

            if (File.Exists(outputFilename))
            {
               StaticDataManager.DeleteFile(outputFilename);
            }
            using (var outputFile = new StreamWriter(outputFilename, false))
            {
               outputFile.Write(encPin);
               outputFile.Close();
            }
         }
      }
   }
}
