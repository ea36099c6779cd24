/*
 * Command-line entry that takes a mode and a hosts file path. -disable adds the Google Analytics
 * blocking lines, -enable removes them, and -restore copies the saved backup over the file. Both
 * edit modes create the file if needed, read it with its encoding, transform the text through
 * HostsFileHelper and write it back.
 */
using System;
using System.IO;
using System.Text;

namespace AntiBrowserSpy_NetworkConfig
{
    class Program
    {
        static void Main(string[] args)
        {
            // Anything other than exactly two arguments exits silently, and an unrecognized mode
            // also does nothing.
            if (args == null) return;
            if (args.Length != 2) return;

            try
            {
                switch (args[0])
                {
                    case "-enable":
                        EnableGoogleAnalyticsCommunication(args[1]);
                        break;
                    case "-disable":
                        DisableGoogleAnalyticsCommunication(args[1]);
                        break;
                    case "-restore":
                        RestoreHostsFile(args[1]);
                        break;
                }
            }
            catch (Exception e)
            {
                // Any failure is printed rather than rethrown, so the process still ends normally.
                Console.WriteLine(e + " : " + e.StackTrace);
            }
        }

        private static void RestoreHostsFile(string hostsFilePath)
        {
            // Both the target and the backup must exist; otherwise nothing is changed.
            if (!File.Exists(hostsFilePath)) return;
            if (!File.Exists(HostsFileHelper.HostsFileBackupFilePath)) return;
            // Write protection is lifted so File.Copy can overwrite the file, then the original
            // attributes are put back.
            var attributesToRollBack = Commons.DataManager.StaticDataManager.RemoveFileWriteProtection(hostsFilePath);
            File.Copy(HostsFileHelper.HostsFileBackupFilePath, hostsFilePath, true);
            File.SetAttributes(hostsFilePath, attributesToRollBack);
        }

        private static void DisableGoogleAnalyticsCommunication(string hostsFilePath)
        {
            CreateEmptyHostsFileIfMissing(hostsFilePath);
            Encoding encoding;
            string content = HostsFileHelper.GetFileContent(hostsFilePath, out encoding);
            // Null means the file could not be found even after creation was attempted.
            if (content == null) return;
            content = HostsFileHelper.AppendEntries(content);
            HostsFileHelper.SaveHostsFileContent(content, hostsFilePath, encoding);
        }

        private static void CreateEmptyHostsFileIfMissing(string hostsFilePath)
        {
            Console.WriteLine("DEBUG: Missing Hosts file: Creating a new one!");
            if (File.Exists(hostsFilePath)) return;
            using (var sw = new StreamWriter(hostsFilePath, false))
            {
                // The new file holds a single space and a line break rather than being empty.
                sw.WriteLine(" ");
                sw.Flush();
                sw.Close();
            }
        }

        private static void EnableGoogleAnalyticsCommunication(string hostsFilePath)
        {
            CreateEmptyHostsFileIfMissing(hostsFilePath);
            Encoding encoding;
            string content = HostsFileHelper.GetFileContent(hostsFilePath, out encoding);
            if (content == null) return;
            // Strips every matching line so the hostnames resolve normally again.
            content = HostsFileHelper.RemoveEntries(content);
            HostsFileHelper.SaveHostsFileContent(content, hostsFilePath, encoding);
        }

    }
}
