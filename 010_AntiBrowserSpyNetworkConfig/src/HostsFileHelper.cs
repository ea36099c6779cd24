/*
 * Adds or strips hosts-file lines that map the Google Analytics hostnames to 127.0.0.1.
 * GetFileContent reads the text and reports its detected encoding. AppendEntries or RemoveEntries
 * edits that string against the patterns in EntryRegexesToRealEntries. SaveHostsFileContent then
 * writes it back in the same encoding. Each pattern is anchored to a line start that may be
 * indented, so one rule decides both whether a line exists and which lines are removed.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Text;
using System.Text.RegularExpressions;

namespace AntiBrowserSpy_NetworkConfig
{
    public class HostsFileHelper
    {
        /// <summary>
        /// Keys are regex fragments matched against existing lines; values are the exact lines
        /// written when no line matches.
        /// </summary>
        private static Dictionary<string, string> CreateEntryRegexesToRealEntries()
        {
            return new Dictionary<string, string>
            {
                {"127.0.0.1\\s+www.google-analytics.com", "127.0.0.1 www.google-analytics.com"},
                {"127.0.0.1\\s+google-analytics.com", "127.0.0.1 google-analytics.com"},
            };
        }

        public static string AppendEntries(string content)
        {
            Console.WriteLine("Content before appending: ");
            Console.WriteLine(content);
            foreach (string regex in EntryRegexesToRealEntries.Keys)
            {
                if (!Regex.IsMatch(content, "^[ \\t]*" + regex, RegexOptions.Multiline))
                {                 
                    // Each missing entry is prefixed with CRLF so it starts a new line even when
                    // the content has no trailing line break.
                    content += "\r\n" + EntryRegexesToRealEntries[regex];
                }
            }
            Console.WriteLine("Content after appending: ");
            Console.WriteLine(content);
            return content;
        }

        public static void SaveHostsFileContent(string content, string path, Encoding encoding)
        {
            if (!File.Exists(path))
            {
                Console.WriteLine("Saving: Target file does not exist");
                return;
            }
            // The returned attributes are reapplied after writing, so a read-only hosts file is
            // read-only again afterwards.
            var attributesToRollBack = Commons.DataManager.StaticDataManager.RemoveFileWriteProtection(path);
            // A null encoding falls back to StreamWriter's default; false means the file is
            // overwritten rather than appended to.
            var streamWriter = encoding == null ? new StreamWriter(path, false) : new StreamWriter(path, false, encoding);
            streamWriter.Write(content);
            streamWriter.Close();
            File.SetAttributes(path, attributesToRollBack);
            Console.WriteLine("Target file has been written successfully");
        }

        internal static string GetFileContent(string path, out Encoding encoding)
        {
            encoding = null;
            if (!File.Exists(path))
            {
                Console.WriteLine("File '" + path + "' not found!");
                return null;
            }

            // True turns on byte-order-mark detection; CurrentEncoding is only settled once
            // reading has happened, which is why it is taken after ReadToEnd.
            var streamReader = new StreamReader(path, true);
            var content = streamReader.ReadToEnd();
            encoding = streamReader.CurrentEncoding;
            streamReader.Close();
            Console.WriteLine("File '" + path + "' read successfully!");
            Console.WriteLine("Content read:" + content);
            return content;
        }

        public static string RemoveEntries(string content)
        {
            Console.WriteLine("Removig entries from content.");
            Console.WriteLine("Old content:");
            Console.WriteLine(content);

            foreach (var searchPattern in EntryRegexesToRealEntries.Keys)
            {
                if (Regex.IsMatch(content, "^[ \\t]*" + searchPattern, RegexOptions.Multiline))
                {
                    // Only the matched text is erased, not its line break, so empty lines can
                    // remain where entries were.
                    content = Regex.Replace(content, "^[ \\t]*" + searchPattern, "", RegexOptions.Multiline);
                }
            }

            // Trailing CR, LF and tab characters are trimmed one at a time, but the loop stops at
            // length 2, so 'a\r\n' ends as 'a\r'.
            while ((content.EndsWith("\r") || content.EndsWith("\n") || content.EndsWith("\t")) && content.Length > 2)
            {
                content = content.Substring(0, content.Length - 1);
            }
            Console.WriteLine("New content:");
            Console.WriteLine(content);
            return content;
        }

        /// <summary>
        /// The backup location is a folder under the user's local application data; Program
        /// restores from HostsFileBackupFilePath.
        /// </summary>
        public static readonly string HostsFileBackupDestinationFolder = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), Path.Combine("Obrotia", "HostsFileBackup"));
        public static readonly string HostsFileBackupFilePath = Path.Combine(HostsFileBackupDestinationFolder, "hostsfilebackup.bak");

        public static Dictionary<string, string> EntryRegexesToRealEntries = CreateEntryRegexesToRealEntries();
    }
}
