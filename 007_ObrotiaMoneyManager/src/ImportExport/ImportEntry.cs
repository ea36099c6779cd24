using System.Drawing;
using System.IO;
using System.Text.RegularExpressions;
using Obrotia.Configuration;
using Obrotia.MoneyManager.DAL;
using Obrotia.MoneyManager.Properties;

namespace Obrotia.MoneyManager.ImportExport
{
    /// <summary>
    /// One profile of an import file as a row of the import grid: whether to import it and the name
    /// it gets here, which the user may change.
    /// </summary>
    public class ImportEntry
    {
        private string name;

        public event Changed changed;

        public ImportEntry(string name, string orginalName)
        {
            this.name = name;
            OrginalName = orginalName;
        }

        public bool Selected { get; set; }

        /// <summary>The name stored in the import file.</summary>
        public string OrginalName { get; private set; }

        public string Name
        {
            get { return name; }
            set
            {
                name = value;
                if (changed != null)
                {
                    changed();
                }
            }
        }

        /// <summary>Like a new profile's name, it holds only letters, digits and spaces.</summary>
        public bool NameCorrect
        {
            get { return !string.IsNullOrEmpty(name) && Regex.IsMatch(name, @"^[\w\s]+$"); }
        }

        /// <summary>False when a profile or a profile folder of this name exists already.</summary>
        public bool NameFolderCorrect
        {
            get { return !DBManager.Instance.profileExist(name) && !Directory.Exists(Path.Combine(Config.ProfileFolder, name ?? "")); }
        }

        /// <summary>The grid's mark: green when the name is free and allowed, else red.</summary>
        public Image NameExists
        {
            get { return NameCorrect && NameFolderCorrect ? Resources.Green16 : Resources.Red16; }
        }
    }
}
