/*
 * Packs a list of files and directories into a zip archive with SharpZipLib, and unpacks such an
 * archive into a folder. writeinzip is the entry point for packing. It records the requested paths
 * in allFiles, replaces any existing target, opens the shared zipStream, walks the paths through
 * AddFile and then closes the archive. Plain files go in under their bare names through Getfile,
 * while each directory is gathered recursively into filearray by fileor and written by allFilesAll
 * under paths relative to the directory's parent. DecompressFile reads entries one at a time,
 * using a password from BrowserFunktions.basic, and skips any entry whose target would fall
 * outside the output folder.
 */
using System;
using System.Collections.Generic;
using ICSharpCode.SharpZipLib.Zip;
using System.Windows.Forms;
using System.IO;
using Commons.DataManager;
using Commons.Helper;

namespace BrowserBackupPlugin
{
    public class ziplip
    {
        /// <summary>
        /// Files found under the directory currently being packed. fileor fills it, allFilesAll and
        /// Getfile read it, and it is emptied after each directory.
        /// </summary>
        private readonly List<string> filearray = new List<string>();
        /// <summary>
        /// Copy of the paths passed to writeinzip, cleared when packing succeeds. Files named here
        /// are written flat by Getfile, so the directory walk skips them to avoid a second entry.
        /// </summary>
        private readonly List<string> allFiles = new List<string>();
        /// <summary>
        /// Counts entry reads in DecompressFile and is reset to 0 only when extraction ends without
        /// an exception.
        /// </summary>
        private int State;
        /// <summary>
        /// Zero-length files met while packing. Because it is static, it collects across all
        /// instances and calls, and nothing in this class clears it.
        /// </summary>
        private static readonly List<string> falsefile = new List<string>();
        private string password;
        private ZipOutputStream zipStream;
        private int level = 6;

        public int CompressionLevel
        {
            get { return level; }
            set { level = value; }
        }

        private void OpenZip(string file, string password)
        {
            zipStream = new ZipOutputStream(File.OpenWrite(file));
            // An empty or null password leaves the archive unencrypted.
            if (!string.IsNullOrEmpty(password))
            {
                this.password = password;
                zipStream.Password = this.password;
            }
        }
        private void CloseZip()
        {
            // CloseEntry finishes the last entry before Close writes the archive's central
            // directory and releases the file.
            zipStream.CloseEntry();
            zipStream.Close();
        }

        public void writeinzip(string savepath,List<string> lister,string password)
        {
            try
            {
                
                foreach (var s in lister)
                {
                    allFiles.Add(s);
                }
                // File.OpenWrite in OpenZip does not truncate, so an older, longer archive left at
                // savepath would keep its trailing bytes. Deleting that file, or a directory of
                // the same name, gives a fresh target.
                if (File.Exists(savepath))
                {
                    StaticDataManager.DeleteFile(savepath);
                }
                else if(Directory.Exists(savepath))
                {
                    StaticDataManager.RecursivelyDeleteFilesOrDirectories(savepath);
                }
                // The order matters: AddFile writes into the stream that OpenZip creates, and
                // CloseZip finalises it.
                OpenZip(savepath, password);
                AddFile();
                CloseZip();
                allFiles.Clear();
                this.password = null;
            }
            catch (Exception e)
            {
                // The rethrown exception keeps the original message and holds the original
                // exception as its inner exception.
                throw new Exception(e.Message, e);
            }
            finally
            {
                // Releases the file handle when a failure happened before CloseZip. On success it
                // runs again on the already closed stream.
                if (zipStream != null)
                {
                    zipStream.Close();
                }
            }
        }

        private void AddFile()
        {
            // Each listed path is treated as a file or a directory. A path that exists as neither
            // is skipped without a log entry.
            foreach (string dir in allFiles)
            {

                if (File.Exists(dir))
                {
                    try
                    {
                        // Empty files get no entry and are recorded in falsefile instead. An error
                        // on one file is logged, so the remaining paths still get packed.
                        if (new FileInfo(dir).Length != 0) Getfile(dir);
                        else falsefile.Add(dir);
                    }
                    catch (Exception ex)
                    {
                        Logger.LogException(ex);
                    }
                    
                }
                else if (Directory.Exists(dir))
                {
                    AddDirectory(dir);
                }
            }
        }

        /// <summary>
        /// Returns the last segment of a path split on the directory separator, so C:\a\b.txt gives
        /// b.txt. It returns an empty string when no such file exists.
        /// </summary>
        private static string Getfmain(string a)
        {
            if (File.Exists(a))
            {
                int num = 0;
                var s = a;
                string[] test = s.Split(Path.DirectorySeparatorChar);
                foreach (var a1 in test)
                {
                    num++;
                }
                var re = test[num - 1];

                return re;
            }
            else
            {
                return string.Empty;

            }
        }

        /// <summary>
        /// Writes one file as a top-level entry named after its file name alone, so the folder part
        /// of its path is not kept.
        /// </summary>
        private void Getfile(string dir)
        {
            if (!filearray.Contains(dir) && new FileInfo(dir).Length != 0)
            {
                byte[] buffer = new byte[4096 + 1];
                int num = 0;
                string filename = Getfmain(dir);

                try
                {
                    string test = File.ReadAllText(dir);


                    ZipEntry entry = new ZipEntry(filename);
                    entry.DateTime = DateTime.Now;
                    zipStream.PutNextEntry(entry);
                    var FileStream = new FileStream(dir, FileMode.Open, FileAccess.Read, FileShare.Read);
                    // Copies in chunks of up to 4097 bytes. The last pass reads 0 bytes and writes
                    // nothing before the loop ends.
                    do
                    {
                        num = FileStream.Read(buffer, 0, buffer.Length);
                        zipStream.Write(buffer, 0, num);
                    } while (num > 0);
                    FileStream.Close();
                }
                catch (IOException ex)
                {
                    Logger.LogException(ex);
                }
            }
        }


        /// <summary>
        /// Lists every file under dir into filearray, depth first, skipping paths already collected
        /// or named directly in allFiles. Each call has its own try, so an unreadable subfolder is
        /// logged and only its own listing stops while its siblings continue.
        /// </summary>
        private void fileor(string dir)
        {
            try
            {
                foreach (var file in Directory.GetFiles(dir))
                {
                    if (!filearray.Contains(file) && !allFiles.Contains(file))
                    {
                        if (new FileInfo(file).Length != 0) filearray.Add(file);
                        else falsefile.Add(file);
                    }
                }

                foreach (var childDirectory in Directory.GetDirectories(dir))
                {
                    fileor(childDirectory);
                }
            }
            catch (Exception ex)
            {
                Logger.LogException(ex);
            }
           
        }


        private void AddDirectory(string directory)
        {
            allFilesAll(directory);
        }


        private void allFilesAll(string dir)
        {
            fileor(dir);
          

            byte[] buffer;
            string[] strArray;
            int num5;
            int num;
            string str;
            string str2;
            foreach (var file in filearray)
            {
                // Lets the Windows Forms message loop run between files, so the UI keeps
                // responding during a long packing.
                Application.DoEvents();
                if (!allFiles.Contains(file))
                {
                    if (new FileInfo(file).Length != 0)
                    {


                        buffer = new byte[4096 + 1];
                        // num first holds the segment count of dir, and num-- then makes it the
                        // index of dir's own name within the file's segments. For example, dir
                        // C:\Users\x\Profile has 4 segments and num becomes 3.
                        // C:\Users\x\Profile\sub\a.db has 6 segments, so count is 3 and the file
                        // is stored as Profile\sub\a.db.
                        strArray = dir.Split(Path.DirectorySeparatorChar);
                        num = strArray.Length;
                        str = file;
                        strArray = str.Split(Path.DirectorySeparatorChar);
                        num--;
                        // For any path containing sessionstore.js one more parent folder is kept.
                        // C:\Users\x\Profile\sessionstore.js gets num 2 and count 3, and is stored
                        // as x\Profile\sessionstore.js.
                        if (str.ToLower().Contains("sessionstore.js"))
                        {
                            num--;
                        }
                        str2 = string.Empty;
                        // A trailing separator on dir adds an empty segment, which moves num one
                        // place further and drops dir's own name from the entry name.
                        int count = strArray.Length - num;
                        for (int j = 0; j < count; j++)
                        {

                            if (j == 0)
                            {
                                str2 = str2 + strArray[num];
                            }
                            else
                            {
                                str2 = str2 + Path.DirectorySeparatorChar + strArray[num];
                            }
                            num++;
                        }

                        try
                        {

                            string test = File.ReadAllText(file);
                            ZipEntry entry = new ZipEntry(str2);
                            entry.DateTime = DateTime.Now;
                            zipStream.PutNextEntry(entry);

                            try
                            {
                                // The using block closes the file even if Write throws. Such a
                                // failure is logged and the walk moves on to the next file.
                                using (FileStream stream = new FileStream(file, FileMode.Open, FileAccess.Read, FileShare.Read))
                                {
                                    num5 = 0;
                                    do
                                    {
                                        if (entry.Size == 0) break;
                                        num5 = stream.Read(buffer, 0, buffer.Length);
                                        zipStream.Write(buffer, 0, num5);
                                    } while (num5 > 0);
                                    stream.Close();
                                }
                            }
                            catch (Exception ex)
                            {
                                Logger.LogException(ex);
                            }


                        }
                        catch (Exception ex)
                        {
                            Logger.LogException(ex);
                        }
                    }

                }


            }
            // Emptied so that the next directory in allFiles starts with a fresh list and
            // Getfile's duplicate check sees none of this directory's files.
            filearray.Clear();
           

        }

        /// <summary>
        /// Extracts each entry of FileName below OutputDir and recreates the entry's folders. An
        /// existing file at the same path is overwritten, because the file is opened with
        /// FileMode.Create.
        /// </summary>
        public void DecompressFile(string FileName, string OutputDir)
        {


            FileStream fsm = new FileStream(FileName, FileMode.Open, FileAccess.Read);
            ZipInputStream str = new ZipInputStream(fsm);
            ZipEntry entry = null;
            byte[] buffer = new byte[4096 + 1];
            int num = 0;
            FileStream stream2 = null;
            string directoryname = null;
            string filename = null;
            string path = null;
            str.Password = BrowserBackupPlugin.BrowserFunktions.basic.password;

            while (true)
            {
                try
                {
                    State++;
                    entry = str.GetNextEntry();
                    // A null entry marks the end of the archive. An entry with neither name nor
                    // size also ends extraction.
                    if (entry == null || ((entry.Size == 0L) && string.IsNullOrEmpty(entry.Name))) break;


                    if (entry.IsCrypted && string.IsNullOrEmpty(str.Password))
                    {
                        throw new Exception(BrowserBackupPlugin.Resources.passwordcancled);
                    }

                    // For an entry at the archive root, GetDirectoryName gives an empty string, so
                    // directoryname is just the separator. That case is turned back into an empty
                    // string below to avoid a doubled separator in path.
                    directoryname = Path.GetDirectoryName(entry.Name) + Path.DirectorySeparatorChar;
                    filename = Path.GetFileName(entry.Name);

                    // Entries whose folder would resolve outside OutputDir, such as ..\x\a.txt,
                    // are skipped without creating anything.
                    if (!IsWithinDirectory(OutputDir, OutputDir + Path.DirectorySeparatorChar + directoryname))
                    {
                        continue;
                    }

                    if (!Directory.Exists(OutputDir + Path.DirectorySeparatorChar + directoryname))
                    {
                        Directory.CreateDirectory(OutputDir + Path.DirectorySeparatorChar + directoryname);
                    }
                    if (directoryname == Path.DirectorySeparatorChar.ToString())
                    {
                        directoryname = string.Empty;
                    }
                    path = OutputDir + Path.DirectorySeparatorChar + directoryname + filename;

                    // The final file path is checked as well before anything is written.
                    if (!IsWithinDirectory(OutputDir, path))
                    {
                        continue;
                    }


                    try
                    {
                        using (stream2 = new FileStream(path, FileMode.Create))
                        {

                            do
                            {
                                num = str.Read(buffer, 0, buffer.Length);
                                stream2.Write(buffer, 0, num);
                            } while (num > 0);


                            stream2.Close();
                        }
                    }
                    catch (Exception ex)
                    {
                        Logger.LogException(ex);
                        // Rethrown to the outer catch, which closes the streams and reports the
                        // failure.
                        throw;
                    }


                }
                catch (Exception ex)
                {
                    // A missing or wrong password (an encrypted entry that does not read) is rethrown
                    // to the caller, as is any other failure but the bad local header below, such as
                    // damaged data. The one-byte password check lets about one wrong password in 256
                    // through, whose data then fails to inflate with an exception of another type.
                    if (ex.Message == BrowserBackupPlugin.Resources.passwordcancled || (entry != null && entry.IsCrypted))
                    {
                        str.Close();
                        fsm.Close();
                        if (stream2 != null)
                        {
                            stream2.Close();
                        }
                        throw new Exception(ex.Message);
                    }
                    // This message only closes the streams. Handling then falls through to the
                    // checks below, which close them again and rethrow.
                    if (ex.Message == BrowserBackupPlugin.Resources.didnotexist)
                    {
                        str.Close();
                        fsm.Close();
                        if (stream2 != null)
                        {
                            stream2.Close();
                        }
                    }
                    // A bad local header is taken as the end of readable data. The loop stops and
                    // the method finishes normally, closing the streams and resetting State.
                    if (ex.Message.ToLower().Contains("stream contains an invalid local header"))
                    {
                        break;

                    }
                    if (stream2 != null)
                    {
                        stream2.Close();
                    }
                    str.Close();
                    fsm.Close();
                    Logger.LogException(ex);
                    // The new exception carries only the message, without the original as its
                    // inner exception.
                    throw new Exception(ex.Message);
                }

            }
            str.Close();
            fsm.Close();
            State = 0;
        }

        /// <summary>
        /// Resolves both paths and checks, ignoring case, that candidate lies at or below baseDir.
        /// The separator added to baseDir stops C:\out2 from matching C:\out. C:\out\..\x resolves
        /// to C:\x and fails the check.
        /// </summary>
        private static bool IsWithinDirectory(string baseDir, string candidate)
        {
            string root = Path.GetFullPath(baseDir + Path.DirectorySeparatorChar);
            string full = Path.GetFullPath(candidate);
            return full.StartsWith(root, StringComparison.OrdinalIgnoreCase);
        }
    }
}
