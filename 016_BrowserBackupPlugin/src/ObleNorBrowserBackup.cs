/*
 * Handles backup for the ObleNorBrowser type on top of basic. The constructor fills the inherited
 * bookmark and settings fields. CreateBrowserNameXML serializes a BrowserObject holding name,
 * creation time, comment and version into the unzip path. In backup mode, CopyBookMarks hands over
 * to CopySettings. That either copies a settings folder's files into a fresh folder under
 * OblenorBrowserBbuPath or records a single settings file, and adds the resulting path to the
 * inherited list.
 */
using System;
using System.Collections.Generic;
using System.IO;

using BrowserBackupPlugin;
using BrowserBackupPlugin.BrowserFunktions;
using Commons.Helper;
using Commons.Interfaces;
using Commons.DataManager;
using Commons.BackupData;
using Commons.AbsStates.XmlAccess;

/// <summary>
/// Backup handler for the ObleNorBrowser type. Bookmarks and settings are both handled through
/// CopyBookMarks.
/// </summary>
internal sealed class ObleNorBrowserBackup : basic
{
    public ObleNorBrowserBackup()
    {
        // The bookmark name stays empty while settings get a fixed name. CopySettings later joins
        // p_settingsname with GetSettingsStandard() again rather than reading p_settingspath.
        p_bookmarkpath = GetBookmarksStandard();
        p_bookmarkname = string.Empty;
        base.p_settingspath = GetSettingsStandard();
        base.p_settingsname = StringDecoder.DecodeString(1687759379);
    }

    public override void CreateBrowserNameXML()
    {
        // A null temp path is only logged; the method goes on regardless.
        if (StaticDataManager.TempDirectoryPath == null)
        {
            Logger.LogError(StringDecoder.DecodeString(1687759459));
        }

        // A LogError call sits before each step, so the last entry in the log shows which step was
        // reached.
        Logger.LogError(StringDecoder.DecodeString(1687759548));

        if (!Directory.Exists(StaticDataManager.TempDirectoryPath))
        {
            Directory.CreateDirectory(StaticDataManager.TempDirectoryPath);
        }

        Logger.LogError(StringDecoder.DecodeString(1687759556));

        BrowserObject obj = new BrowserObject();

        Logger.LogError(StringDecoder.DecodeString(1687759596));

        CurrentBrowserName = browserNames.Browsername.ObleNorBrowser.ToString();

        Logger.LogError(StringDecoder.DecodeString(1687759668));

        obj.browsername = CurrentBrowserName;

        Logger.LogError(StringDecoder.DecodeString(1687759708));

        // DateTime.ToString() uses the current thread culture, so the stored date format depends
        // on the machine's settings.
        obj.createdDate = DateTime.Now.ToString();

        Logger.LogError(StringDecoder.DecodeString(1687759716));

        obj.comment = CurrentComment;

        Logger.LogError(StringDecoder.DecodeString(1687759756));

        obj.browserVersion = CurrentBrowserVersion(BrowserTypeFinder.BrowserType.ObleNorBrowser);

        Logger.LogError(StringDecoder.DecodeString(1687759828));

        SerializationHelper.Serialize(obj, p_unzippath + StringDecoder.DecodeString(1687759868));
    }

    /// <summary>
    /// In backup mode, settings are copied right after bookmarks. Exceptions are logged. In backup mode
    /// the text returned by CopySettings is passed on; otherwise an empty string is returned.
    /// </summary>
    public override string CopyBookMarks(bool toBackup, string pathIntern)
    {
        try
        {
            if (toBackup == true)
            {
                // The base result is discarded; only the text from CopySettings reaches the
                // caller.
                base.CopyBookMarks(toBackup, pathIntern);
                return CopySettings(toBackup, pathIntern);
            }
            else
            {
                dummy();
                return string.Empty;
            }
        }
        catch (Exception e)
        {
            Logger.LogException(e);
        }

        return string.Empty;
    }

    /// <summary>
    /// Reports failure through its return value: empty on success, or the exception text (type,
    /// message and stack trace) when something throws.
    /// </summary>
    public override string CopySettings(bool toBackup, string pathIntern)
    {
        string destSettDirName;

        try
        {
            if (toBackup == true)
            {
                destSettDirName = Path.Combine(OblenorBrowserBbuPath, StringDecoder.DecodeString(1687758869));
                string srcPath = Path.Combine(GetSettingsStandard(), p_settingsname);

                // The decoded marker decides the branch. If the path contains it, the path is
                // treated as a folder and each listed file is copied. Otherwise an existing file
                // is recorded as it is. If neither case applies, nothing is added and an empty
                // string is returned.
                if (srcPath.Contains(StringDecoder.DecodeString(1687758854)))
                {
                    List<string> _fileNames = FileXmlHelper.GetFilesList(srcPath);

                    // An existing folder is emptied first because File.Copy without overwrite
                    // throws IOException when the target file exists, and that text would come
                    // back as the result.
                    if (!Directory.Exists(destSettDirName))
                    {
                        Directory.CreateDirectory(destSettDirName);
                    }
                    else
                    {
                        //to delete old files in directory
                        StaticDataManager.RecursivelyDeleteFiles(destSettDirName, new List<string>());
                    }
                    foreach (string file in _fileNames)
                    {
                        FileInfo _curFile = new FileInfo(file);

                        string destFile = Path.Combine(destSettDirName, _curFile.Name);

                        File.Copy(file, destFile);
                    }

                    // The folder is added once as a whole, not file by file.
                    list.Add(destSettDirName);
                }
                else if (File.Exists(srcPath))
                {
                    list.Add(srcPath);
                }
            }
            else
            {
                dummy2();
            }
            return string.Empty;
        }
        catch (Exception e)
        {
            return e.ToString();
        }
    }
}
