/*
 * Lets the user choose where profile data lives: the local app-data folder, a Data folder beside
 * the program, or a MiveNorProfiles folder under a chosen directory. On load it compares
 * Config.SettingFolderPath with the first two locations to preselect a radio button, and it stores
 * the mode it found in type. Ok compares the chosen mode with that stored mode, can move the data
 * with the recursive CopyFolder, and records the choice by deleting and writing MiveNor.ini files.
 * Config values are only read here; the new location is recorded only on disk.
 */
using System;
using System.ComponentModel;
using System.IO;
using System.Threading;
using System.Windows.Forms;

using Obrotia.Configuration;

namespace Obrotia.MoneyManager.Profiles
{
    public partial class PathChanger : Form
    {
        /// <summary>
        /// Mode found at load time; buttonOk_Click uses it to close without touching the disk when
        /// the selection did not change.
        /// </summary>
        private Type type = Type.Standard;

        /// <summary>
        /// One value per radio button: Standard is the app-data folder, Self is the program
        /// directory's Data folder, Own is a user-chosen directory.
        /// </summary>
        private enum Type
        {
            Standard, Self, Own
        }


        public PathChanger()
        {
            InitializeComponent();
        }

        private void PathChanger_Load(object sender, EventArgs e)
        {
            this.Text = Config.ApplicationNameWithoutVersion;
            // Each {0} in the translated text is filled with the application name.
            labelControlDesription.Text = string.Format(Config.Language.GetTranslation("PathChanger.Description", "If you want to change the location of the data files, you can select a directory by yourself. Alternative you can use the standard app data folder or store the files in the program directory. Please select the program directory only if you want to use {0} in a portable way on a usb stick. Otherwise you might get problems, if you install {0} in the programs folder, because then mostly it has no rights to write in its own directory. So you have to change the rights first.\r\nIf you want to use {0} in a portable way on a usb stick, please consider that on each computer the Microsoft .net Framework 2.0 has to be installed!"), Config.ApplicationNameWithoutVersion);
            radioButtonStandard.Text=Config.Language.GetTranslation("PathChanger.Standard","Use standard directory");
            radioButtonSelf.Text = Config.Language.GetTranslation("PathChanger.Self", "Use the application folder (only for portable version)");
            radioButtonOwn.Text = Config.Language.GetTranslation("PathChanger.Custom", "Set your own profile directory path");
            labelPath.Text = Config.Language.GetTranslation("PathChanger.Path", "Path:");
            buttonOk.Text = Config.Language.GetTranslation("Common.OK", "Ok");
            buttonCancel.Text = Config.Language.GetTranslation("Common.Cancel", "Cancel");

            
            // Exact string comparison, so a path differing only in case or in a trailing separator
            // falls through to Own. Anything matching neither fixed location is treated as a
            // custom path and shown in the read-only text box.
            if (Config.SettingFolderPath.Equals(Config.LocalAppData))
            {
                radioButtonStandard.Checked = true;
                type = Type.Standard;
            }
            else if (Config.SettingFolderPath.Equals(Path.Combine(Config.GetAppDirectory(), "Data")))
            {
                radioButtonSelf.Checked = true;
                type = Type.Self;
            }
            else
            {
                radioButtonOwn.Checked = true;
                textBoxPath.Text = Config.SettingFolderPath;
                type = Type.Own;
            }
        }

        /// <summary>
        /// Every branch runs in the same order: offer to copy the old data, delete the old folder
        /// only after a full copy, make sure the target exists, then rewrite MiveNor.ini. If the
        /// user declines the copy, the data stays where it is and only the settings change.
        /// </summary>
        private void buttonOk_Click(object sender, EventArgs e)
        {
            // The message strings are built before the try so that the catch block can still use
            // ok.
            string question = Config.Language.GetTranslation("PathChanger.CopyNewPath", "Should the cuurent profile data be copied to the new path?");
                string error= Config.Language.GetTranslation("PathChanger.CopyError", "Ok");
                
                string ok = Config.Language.GetTranslation("Common.OK", "Ok");
                string yes = Config.Language.GetTranslation("Yes", "Yes");
                string no = Config.Language.GetTranslation("No", "No");

                string selectedpath = textBoxPath.Text;
                // Snapshot of the folder in use; it is the copy source and, after a full copy, the
                // folder deleted.
                string currentPath=Config.SettingFolderPath;
            try
            {


                if (radioButtonStandard.Checked)
                {
                    // The mode is unchanged, so nothing is copied or rewritten.
                    if (type == Type.Standard)
                    {
                        Close();
                        return;
                    }

                    string new_path = Config.LocalAppData;
                    
                    // copy to new path
                    if (Directory.Exists(currentPath))
                    {
                        // The copy runs only when the prompt returns OK; any other answer skips
                        // both the copy and the delete.
                        if (MyMessageBox.ShowBox(Config.ApplicationNameWithoutVersion,question, yes, no, MyMessageBoxImage.QuestionMark) == DialogResult.OK)
                        {
                            if (CopyFolder(currentPath, new_path))
                            {
                                // Recursive delete of the whole old folder, reached only after
                                // CopyFolder reported every file as present.
                                Directory.Delete(currentPath, true);
                            }
                            else
                            {
                                // Returns without closing: files copied so far stay in the new
                                // folder, the old folder is kept and no ini file changes.
                                MyMessageBox.ShowBox(Config.ApplicationNameWithoutVersion, error, ok, MyMessageBoxImage.Error);
                                return;
                            }
                        }
                    }
                    // Needed when the copy was skipped or there was no current folder, so the
                    // target exists either way.
                    if (!Directory.Exists(new_path))
                    {

                        Directory.CreateDirectory(new_path);
                    }


                    // delete old ini files
                    string old_profile_settings = Path.Combine(Config.LocalAppData, "MiveNor.ini");
                    // This branch writes no new MiveNor.ini. Afterwards neither the app-data
                    // folder nor the program directory holds one.
                    if (File.Exists(old_profile_settings))
                    {
                        File.Delete(old_profile_settings);
                    }

                    old_profile_settings = Path.Combine(Config.GetAppDirectory(), "MiveNor.ini");
                    if (File.Exists(old_profile_settings))
                    {
                        File.Delete(old_profile_settings);
                    }

                }
                else if (radioButtonSelf.Checked)
                {


                    if (type == Type.Self)
                    {
                        Close();
                        return;
                    }

                    // The same Data path that PathChanger_Load checks for the Self mode.
                    string new_path = Path.Combine(Config.GetAppDirectory(), "Data");
                    // copy to new path
                    if (Directory.Exists(currentPath))
                    {
                        if (MyMessageBox.ShowBox(Config.ApplicationNameWithoutVersion,question, yes, no, MyMessageBoxImage.QuestionMark) == DialogResult.OK)
                        {
                            if (CopyFolder(currentPath, new_path))
                            {
                                Directory.Delete(currentPath, true);
                            }
                            else
                            {
                                MyMessageBox.ShowBox(Config.ApplicationNameWithoutVersion, error, ok, MyMessageBoxImage.Error);
                                return;
                            }
                        }
                    }
                    if (!Directory.Exists(new_path))
                    {

                        Directory.CreateDirectory(new_path);
                    }


                    // delete old ini files
                    string old_profile_settings = Path.Combine(Config.LocalAppData, "MiveNor.ini");
                    if (File.Exists(old_profile_settings))
                    {
                        File.Delete(old_profile_settings);
                    }


                    // The variable now names the program-directory ini; after it is deleted, the
                    // same path is recreated below.
                    old_profile_settings = Path.Combine(Config.GetAppDirectory(), "MiveNor.ini");
                    if (File.Exists(old_profile_settings))
                    {
                        File.Delete(old_profile_settings);
                    }




                    // The app-data ini was removed just before, so the program-directory ini
                    // holding DATAPATH=SELF is the only one left.
                    File.WriteAllText(old_profile_settings,"DATAPATH=SELF");

                }
                else if (radioButtonOwn.Checked)
                {
                    string error_;
                    // The text box is read-only, so it is empty unless buttonLoad_Click filled it
                    // or the form opened in Own mode.
                    if (string.IsNullOrEmpty(selectedpath))
                    {
                        error_ = Config.Language.GetTranslation("PathChanger.ValidPath", "Please enter a valid path or select a valid directory");
                        MyMessageBox.ShowBox(Config.ApplicationNameWithoutVersion, error_, ok, MyMessageBoxImage.Error);

                        return;
                    }

                    // The data always goes into a MiveNorProfiles subfolder of the chosen
                    // directory. For example, "D:\Finance" becomes "D:\Finance\MiveNorProfiles",
                    // while "D:\Finance\MiveNorProfiles" is kept as it is.
                    if (!(selectedpath.EndsWith("\\MiveNorProfiles") || selectedpath.EndsWith("\\MiveNorProfiles\\")))
                    {
                        selectedpath = Path.Combine(selectedpath, "MiveNorProfiles");
                    }

                    // Both checks are needed: switching from another mode to Own still moves the
                    // data, even if the paths are equal.
                    if (type == Type.Own && selectedpath == currentPath)
                    {
                        Close();
                        return;
                    }


                    // copy to new path
                    if (Directory.Exists(currentPath))
                    {
                        if (MyMessageBox.ShowBox(Config.ApplicationNameWithoutVersion, question, yes, no, MyMessageBoxImage.QuestionMark) == DialogResult.OK)
                        {
                            // CopyFolder creates selectedpath itself if it does not exist yet.
                            if (CopyFolder(currentPath, selectedpath))
                            {
                                Directory.Delete(currentPath, true);
                            }
                            else
                            {
                                
                                MyMessageBox.ShowBox(Config.ApplicationNameWithoutVersion, error, ok, MyMessageBoxImage.Error);
                                return;
                            }
                        }
                    }
                    if (!Directory.Exists(selectedpath))
                    {

                        Directory.CreateDirectory(selectedpath);
                    }


                    // The ini that points to the custom path is written into the app-data folder,
                    // so that folder must exist first.
                    if (!Directory.Exists(Config.LocalAppData))
                    {
                        Directory.CreateDirectory(Config.LocalAppData);
                    }
                   
                    // delete old ini files
                    string old_profile_settings = Path.Combine(Config.LocalAppData, "MiveNor.ini");
                    // Only the app-data ini is replaced in this branch; the program-directory ini
                    // is left as it is.
                    if (File.Exists(old_profile_settings))
                    {
                        File.Delete(old_profile_settings);
                    }
                    // For example, this writes DATAPATH="D:\Finance\MiveNorProfiles".
                    File.WriteAllText(old_profile_settings, "DATAPATH=\"" + selectedpath + "\"");


                }
            }
            catch (Exception ex)
            {
                // Any exception from the file or directory calls, or from CopyFolder, ends up
                // here. The dialog stays open, and steps that already ran, such as a finished copy
                // or delete, are not undone.
                MyMessageBox.ShowBox(Config.ApplicationNameWithoutVersion, ex.Message, ok, MyMessageBoxImage.Error);
                return;
            }

           

            // Reached only when a branch finished without returning early.
            Close();
        }

        /// <summary>
        /// Closes without copying anything or writing any ini file.
        /// </summary>
        private void buttonCancel_Click(object sender, EventArgs e)
        {
            Close();
        }

        private void buttonLoad_Click(object sender, EventArgs e)
        {
            FolderBrowserDialog dialog = new FolderBrowserDialog();
            
            // On cancel the previous text, and so the previous path, is kept.
            if (dialog.ShowDialog() == DialogResult.OK)
            {
                textBoxPath.Text= dialog.SelectedPath;
            }
        }

        /// <summary>
        /// Copies this level's files, overwriting same-named files, then recurses into each
        /// subfolder. It returns false at the first file missing after its copy, leaving the
        /// partial copy in place. Exceptions from File.Copy are not caught here. An empty source
        /// only creates destFolder and returns true.
        /// </summary>
        private bool CopyFolder(string sourceFolder, string destFolder)
        {
                if (!Directory.Exists(destFolder))
                {
                    Directory.CreateDirectory(destFolder);
                }
                string[] files = Directory.GetFiles(sourceFolder);
                foreach (string file in files)
                {
                    string name = Path.GetFileName(file);
                    string dest = Path.Combine(destFolder, name);
                    File.Copy(file, dest, true);
                    // Runs on the UI thread from the Ok click, so 30 files block the dialog for at
                    // least 3 seconds.
                    Thread.Sleep(100);
                    if (!File.Exists(dest))
                    {
                        return false;
                    }
                }
                string[] folders = Directory.GetDirectories(sourceFolder);
                foreach (string folder in folders)
                {
                    string name = Path.GetFileName(folder);
                    string dest = Path.Combine(destFolder, name);
                    // A false from any depth returns at once, so later files and folders are not
                    // copied.
                    if (!CopyFolder(folder, dest))
                    {
                        return false;
                    }
                }
                return true;
        }
    }
}
