/*
 * Handles backup for the ObleNor browser type, reading its files from OblenorBrowserBbuPath and
 * the browser settings base folder. The constructor stores a wildcard settings pattern, so
 * CopySettings takes its multi-file branch by default. CopyBookMarks, on export, runs the base
 * copy and then CopySettings. CreateBrowserNameXML serializes a metadata object into the unzip
 * folder. Both copy methods report success with an empty string. CopySettings returns exception
 * text on failure, while CopyBookMarks logs the exception and still returns an empty string.
 */
using System;
using System.Collections.Generic;
using System.IO;
using BrowserBackupPlugin;
using Commons.AbsStates.XmlAccess;
using Commons.DataManager;
using Commons.DataManager.BrowserTypeFinder;
using BrowserBackupPlugin.BrowserFunktions;
using RalreVex.Environment.Helper;

/// <summary>
/// Backup handler for the ObleNor browser; it only reads the browser's files, so export copies them
/// and import just checks that the browser is closed.
/// </summary>
internal sealed class OnlineBrowserBackup : basic
{
    public OnlineBrowserBackup()
    {
        // Set paths
        p_bookmarkpath = OblenorBrowserBbuPath;
        p_bookmarkname = string.Empty;
        p_settingspath = BrowserSettingsFolderBasePath;
        // Contains "*", which later sends CopySettings into its branch that copies all files
        // matching the pattern.
        p_settingsname = "Bookmark_*.bbu";
    }

    public override BrowserType BrowserType
    {
        get { return BrowserType.TELEKOM; }
    }

    public override void CreateBrowserNameXML()
    {
        if (StaticDataManager.TempDirectoryPath == null)
        {
            Commons.Helper.Logger.LogError("StaticDataManager.TempDirectoryPath is null!!!!!!!!!!!!!!!!!!!!!!!!");
        }
        // The E100 to E107 codes logged here are step markers that show in the log how far the
        // method got.
        Commons.Helper.Logger.LogError("E100");

        // Create temp folder
        if (!Directory.Exists(StaticDataManager.TempDirectoryPath))
            Directory.CreateDirectory(StaticDataManager.TempDirectoryPath);

        Commons.Helper.Logger.LogError("E101");

        var browserObject = new BrowserObject();

        Commons.Helper.Logger.LogError("E102");

        CurrentBrowserName = browserNames.Browsername.ObleNorBrowser.ToString();

        Commons.Helper.Logger.LogError("E103");

        browserObject.browsername = CurrentBrowserName;
        Commons.Helper.Logger.LogError("E104");
        browserObject.createdDate = System.DateTime.Now.ToString();
        Commons.Helper.Logger.LogError("E105");
        browserObject.comment = CurrentComment;
        Commons.Helper.Logger.LogError("E106");
        browserObject.browserVersion = CurrentBrowserVersion(BrowserType.TELEKOM);
        Commons.Helper.Logger.LogError("E107");

        // The target path is built by plain string concatenation, so p_unzippath must already end
        // with a directory separator for the XML to land inside that folder.
        SerializationHelper.Serialize(browserObject, p_unzippath + xmlfile);
    }

    public override string CopyBookMarks(bool export, string importpath)
    {
        try
        {
            if (export)
            {
                // No directory creation neccessary ObleNor only reads files!
                base.CopyBookMarks(export, importpath);
                // The result of base.CopyBookMarks is discarded; the caller receives only what
                // CopySettings returns.
                return CopySettings(export, importpath);
            }
            Check_BrowserOpen();
            return string.Empty;
        }
        catch (Exception ex)
        {
            // The exception is logged and swallowed, so the caller gets the same empty string that
            // a success returns.
            Commons.Helper.Logger.LogException(ex);
        }
        return string.Empty;
    }

    public override string CopySettings(bool export, string importpath)
    {
        try
        {
            if (export)
            {
                var toOnlineSettingsPath = Path.Combine(OblenorBrowserBbuPath, "settings");
                var settingsFileName = Path.Combine(BrowserSettingsFolderBasePath, this.p_settingsname);

                // Check if file names allready included
                if (settingsFileName.Contains("*"))
                {
                    // For example, with the default pattern this collects every Bookmark_*.bbu
                    // file found in BrowserSettingsFolderBasePath.
                    var files = FileXmlHelper.GetFilesList(settingsFileName);
                    if (!Directory.Exists(toOnlineSettingsPath))
                        Directory.CreateDirectory(toOnlineSettingsPath);
                    else
                    {
                        // File.Copy without the overwrite flag throws if a destination file
                        // already exists, so an existing target folder is emptied before the loop
                        // copies into it.
                        StaticDataManager.RecursivelyDeleteFiles(toOnlineSettingsPath, new List<string>());
                    }

                    // Only figure out file name for copy!
                    foreach (string file in files)
                    {
                        var fileInfo = new FileInfo(file);
                        var file_dest = Path.Combine(toOnlineSettingsPath, fileInfo.Name);

                        // Copy the file
                        File.Copy(file, file_dest);
                    }
                    // The folder is added to the list once, not each copied file; it is added even
                    // when no file matched.
                    list.Add(toOnlineSettingsPath);
                }
                else
                {
                    // Without a wildcard, the single settings file is listed in place only if it
                    // exists; a missing file adds nothing and is not treated as an error.
                    if (File.Exists(settingsFileName))
                        list.Add(settingsFileName);
                }
            }
            else
            {
                Check_BrowserOpen();
            }

            var importpath_complete = string.Empty;
            return importpath_complete;
        }
        catch (Exception ex)
        {
            var ar_back = ex.ToString();
            // A non-empty return value is the only sign of failure here: it holds the full
            // exception text.
            return ar_back;
        }
    }
}
