/*
 * Maps the active profile's summary views folder to view names and back: each view is an .xml file
 * whose name without extension is the view's name, and names can be listed, resolved to a full
 * path or deleted.
 */
using System;
using System.IO;
using Obrotia.MoneyManager.DAL;
using Obrotia.Configuration;
using System.Collections.Generic;

namespace Obrotia.MoneyManager.BO
{

    public class SummaryViews
    {
       
        /// <summary>
        /// Returns an empty list when no profile is loaded or its folder does not exist; files with
        /// other extensions are skipped, and the match ignores case, so "Monthly.XML" is listed as
        /// "Monthly".
        /// </summary>
        public static List<string> GetSummaryViews()
        {
            var viewList = new List<string>();
            if (DBManager.Instance.Profile != null &&
                Directory.Exists(Config.getSummaryViewsFolder(DBManager.Instance.Profile.Name)))
            {
                var files = Directory.GetFiles(Config.getSummaryViewsFolder(DBManager.Instance.Profile.Name));
                if(files.Length>0)
                {
                    foreach(var file in files)
                    {
                        var ext = Path.GetExtension(file);
                        if (ext != null && ext.Equals(".xml", StringComparison.OrdinalIgnoreCase))
                        {
                            string name = Path.GetFileNameWithoutExtension(file);
                            viewList.Add(name);
                        }
                    }
                }

            }
            return viewList;
        }

        public static string GetSummaryViewPath(string name)
        {
            if (string.IsNullOrEmpty(name))
                return null;
            // Appends the extension that GetSummaryViews strips, so a name taken from that list
            // maps back to its own file.
            string file = name + ".xml";
            string dir = Config.getSummaryViewsFolder(DBManager.Instance.Profile.Name);
            if (string.IsNullOrEmpty(file) || string.IsNullOrEmpty(dir))
                return null;
            return Path.Combine(dir, file);
        }

        public static bool DeleteSummaryView(string name)
        {
            if (string.IsNullOrEmpty(name))
                return false;
            string file = name + ".xml";
            string dir = Config.getSummaryViewsFolder(DBManager.Instance.Profile.Name);
            if (string.IsNullOrEmpty(file) || string.IsNullOrEmpty(dir))
                return false;
            string path = Path.Combine(dir, file);
            // A missing file is not treated as an error: the method still returns true, and false
            // comes only from an empty name or an empty folder path.
            if (File.Exists(path))
            {
                File.Delete(path);
            }
            return true;
        }
    }
}
