using System;
using System.Collections.Generic;
using System.IO;
using System.Text;
using Commons.AbsStates.XmlAccess;

namespace Commons.DataManager.FileFinder
{
    /// <summary>
    /// Finds a browser's files below a user folder and opens them; the path of each reader it
    /// opened stays in filePathReaderMapping.
    /// </summary>
    public class StaticFileFinder
    {
        public static Dictionary<StreamReader, string> filePathReaderMapping = new Dictionary<StreamReader, string>();

        /// <summary>
        /// Opens every file that matches the pattern below the folder. The folder is a special
        /// folder's name ("APPDATA", "LOCALAPPDATA", "Cookies", ...) or a path; a pattern that is
        /// only an extension (".txt") or "*" matches the folder's own files. A pattern that is
        /// already a full path is taken where it is.
        /// </summary>
        public static List<StreamReader> OpenFile(string folder, string pattern)
        {
            string path = Path.Combine(ResolveFolder(folder), pattern.StartsWith(".") ? "*" + pattern : pattern.TrimStart('\\'));
            var readers = new List<StreamReader>();
            foreach (string file in FileXmlHelper.GetFilesList(path))
            {
                if (!File.Exists(file))
                    continue;
                var reader = new StreamReader(file, true);
                filePathReaderMapping[reader] = file;
                readers.Add(reader);
            }
            return readers;
        }

        public static void WriteFile(string folder, string fileName, string content, Encoding encoding)
        {
            WriteFile(Path.Combine(ResolveFolder(folder), fileName.TrimStart('\\')), content, encoding);
        }

        public static void WriteFile(string path, string content, Encoding encoding)
        {
            foreach (var pair in new List<KeyValuePair<StreamReader, string>>(filePathReaderMapping))
            {
                if (pair.Value == path)
                {
                    pair.Key.Close();
                    filePathReaderMapping.Remove(pair.Key);
                }
            }
            FileAttributes attributes = File.Exists(path) ? StaticDataManager.RemoveFileWriteProtection(path) : FileAttributes.Normal;
            File.WriteAllText(path, content, encoding);
            File.SetAttributes(path, attributes);
        }

        /// <summary>
        /// Every file or folder below the folder whose name is the given one.
        /// </summary>
        public static List<string> RecursivelyFindPathName(string folder, string name)
        {
            var found = new List<string>();
            folder = folder.Replace('\\', Path.DirectorySeparatorChar);
            if (!Directory.Exists(folder))
                return found;
            foreach (string entry in Directory.GetFileSystemEntries(folder))
            {
                if (Path.GetFileName(entry).Equals(name, StringComparison.OrdinalIgnoreCase))
                    found.Add(entry);
                if (Directory.Exists(entry))
                    found.AddRange(RecursivelyFindPathName(entry, name));
            }
            return found;
        }

        private static string ResolveFolder(string folder)
        {
            switch (folder.ToUpper())
            {
                case "APPDATA":
                    return Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData);
                case "LOCALAPPDATA":
                    return Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData);
            }
            Environment.SpecialFolder special;
            if (Enum.TryParse(folder, true, out special))
                return Environment.GetFolderPath(special);
            return folder;
        }
    }
}
