using System.Collections.Generic;
using System.IO;

namespace Commons.AbsStates.XmlAccess
{
    public class FileXmlHelper
    {
        /// <summary>
        /// The files and folders a path names; any part of it may hold the wildcards * and ?.
        /// Both \ and / separate the parts.
        /// </summary>
        public static List<string> GetFilesList(string path)
        {
            var found = new List<string>();
            string[] parts = path.Split('\\', '/');
            string root = Path.IsPathRooted(path) ? Path.GetPathRoot(path.Replace('\\', Path.DirectorySeparatorChar)) : "";
            Collect(root, parts, 0, found);
            return found;
        }

        private static void Collect(string current, string[] parts, int index, List<string> found)
        {
            while (index < parts.Length && (parts[index].Length == 0 || parts[index].EndsWith(":")))
            {
                if (parts[index].EndsWith(":"))
                    current = parts[index] + Path.DirectorySeparatorChar;
                index++;
            }
            if (index == parts.Length)
            {
                if (File.Exists(current) || Directory.Exists(current))
                    found.Add(current);
                return;
            }
            string part = parts[index];
            if (part.IndexOfAny(new[] { '*', '?' }) < 0)
            {
                Collect(Path.Combine(current, part), parts, index + 1, found);
                return;
            }
            string dir = current.Length == 0 ? "." : current;
            if (!Directory.Exists(dir))
                return;
            foreach (string entry in Directory.GetFileSystemEntries(dir, part))
            {
                Collect(Path.Combine(current, Path.GetFileName(entry)), parts, index + 1, found);
            }
        }
    }
}
