// Stand-in for the Windows DLL functions (kernel32, shell32, user32, winmm, mscms) that 021 DigitalPro's jobs need a
// result from; the DLLs are not to be had here. Same names as the Windows functions, a VB Declare's ByVal String buffer
// as a ref string. The INI files are read and written for real, files go to the desktop's trash, programs start
// through Process.Start and addresses through xdg-open, the wallpaper is the user's desktop setting.
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Media;
using System.Text;
using System.Threading;
using Microsoft.Win32;

namespace Win32
{
    public static class Kernel32
    {
        // Windows serialises the profile calls; the program makes them from several threads.
        static readonly object ProfileLock = new object();

        static List<string> ReadProfile(string file)
        {
            try { return File.ReadAllLines(file, Encoding.Default).ToList(); }
            catch (FileNotFoundException) { return new List<string>(); }
            catch (DirectoryNotFoundException) { return new List<string>(); }
        }

        static int FindSection(List<string> lines, string section)
        {
            return lines.FindIndex(l => { var t = l.Trim(); return t.StartsWith("[") && t.EndsWith("]") &&
                string.Equals(t.Substring(1, t.Length - 2).Trim(), section.Trim(), StringComparison.OrdinalIgnoreCase); });
        }

        static int SectionEnd(List<string> lines, int header)
        {
            int i = header + 1;
            while (i < lines.Count && !lines[i].TrimStart().StartsWith("[")) i++;
            return i;
        }

        static int FindKey(List<string> lines, int header, int end, string key)
        {
            for (int i = header + 1; i < end; i++)
            {
                int eq = lines[i].IndexOf('=');
                if (eq >= 0 && string.Equals(lines[i].Substring(0, eq).Trim(), key.Trim(), StringComparison.OrdinalIgnoreCase)) return i;
            }
            return -1;
        }

        /// <summary>The value of a key (trimmed, one pair of enclosing quotes removed) or else lpDefault, cut to nSize - 1
        /// characters; returns the count copied.</summary>
        public static int GetPrivateProfileString(string lpApplicationName, string lpKeyName, string lpDefault, ref string lpReturnedString, int nSize, string lpFileName)
        {
            string value = null;
            lock (ProfileLock)
            {
                var lines = ReadProfile(lpFileName);
                int header = FindSection(lines, lpApplicationName);
                int k = header < 0 ? -1 : FindKey(lines, header, SectionEnd(lines, header), lpKeyName);
                if (k >= 0)
                {
                    value = lines[k].Substring(lines[k].IndexOf('=') + 1).Trim();
                    if (value.Length > 1 && (value[0] == '"' || value[0] == '\'') && value[value.Length - 1] == value[0])
                        value = value.Substring(1, value.Length - 2);
                }
            }
            if (value == null) value = (lpDefault ?? "").TrimEnd(' ');
            if (value.Length > nSize - 1) value = value.Substring(0, Math.Max(nSize - 1, 0));
            lpReturnedString = value;
            return value.Length;
        }

        /// <summary>Sets a key, or removes it (lpString null) or its whole section (lpKeyName null); the file is made when
        /// missing. Returns 0 when the file can't be written.</summary>
        public static int WritePrivateProfileString(string lpApplicationName, string lpKeyName, string lpString, string lpFileName)
        {
            lock (ProfileLock)
            {
                try
                {
                    var lines = ReadProfile(lpFileName);
                    int header = FindSection(lines, lpApplicationName);
                    if (header < 0)
                    {
                        if (lpKeyName == null || lpString == null) return 1;
                        lines.Add("[" + lpApplicationName + "]");
                        lines.Add(lpKeyName + "=" + lpString);
                    }
                    else
                    {
                        int end = SectionEnd(lines, header);
                        if (lpKeyName == null) lines.RemoveRange(header, end - header);
                        else
                        {
                            int k = FindKey(lines, header, end, lpKeyName);
                            if (lpString == null) { if (k >= 0) lines.RemoveAt(k); }
                            else if (k >= 0) lines[k] = lpKeyName + "=" + lpString;
                            else
                            {
                                while (end > header + 1 && lines[end - 1].Trim() == "") end--;
                                lines.Insert(end, lpKeyName + "=" + lpString);
                            }
                        }
                    }
                    File.WriteAllText(lpFileName, string.Concat(lines.Select(l => l + "\r\n")), Encoding.Default);
                    return 1;
                }
                catch (IOException) { return 0; }
                catch (UnauthorizedAccessException) { return 0; }
            }
        }

        public static void Sleep(int dwMilliseconds)
        {
            Thread.Sleep(dwMilliseconds);
        }
    }

    public static class Shell32
    {
        public const int FO_DELETE = 3;
        public const short FOF_ALLOWUNDO = 0x40;

        /// <summary>FO_DELETE of the null-separated paths in pFrom: with FOF_ALLOWUNDO into the freedesktop trash
        /// (XDG data folder, Trash/files and Trash/info), else deleted. 0 on success.</summary>
        public static int SHFileOperation(int wFunc, string pFrom, string pTo, short fFlags)
        {
            if (wFunc != FO_DELETE) return 1;
            try
            {
                foreach (var path in pFrom.Split(new[] { '\0' }, StringSplitOptions.RemoveEmptyEntries).Select(p => Path.GetFullPath(p).TrimEnd(Path.DirectorySeparatorChar)))
                {
                    bool isDir = Directory.Exists(path);
                    if (!isDir && !File.Exists(path)) return 2;
                    if ((fFlags & FOF_ALLOWUNDO) == 0)
                    {
                        if (isDir) Directory.Delete(path, true); else File.Delete(path);
                        continue;
                    }
                    string trash = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "Trash");
                    Directory.CreateDirectory(Path.Combine(trash, "files"));
                    Directory.CreateDirectory(Path.Combine(trash, "info"));
                    string name = Path.GetFileName(path);
                    for (int i = 2; File.Exists(Path.Combine(trash, "info", name + ".trashinfo")); i++)
                        name = Path.GetFileNameWithoutExtension(path) + "." + i + Path.GetExtension(path);
                    File.WriteAllText(Path.Combine(trash, "info", name + ".trashinfo"), "[Trash Info]\nPath=" +
                        Uri.EscapeUriString(path) + "\nDeletionDate=" + DateTime.Now.ToString("yyyy-MM-ddTHH:mm:ss") + "\n");
                    if (isDir) Directory.Move(path, Path.Combine(trash, "files", name));
                    else File.Move(path, Path.Combine(trash, "files", name));
                }
                return 0;
            }
            catch (IOException) { return 0x7C; }
            catch (UnauthorizedAccessException) { return 5; }
        }

        /// <summary>Starts lpFile (a program) with lpParameters in lpDirectory; an address (web, mailto:), and a
        /// document or folder that Mono's Process.Start can't start, go to the desktop's opener, xdg-open, which
        /// Process.Start doesn't reach. Above 32 on success, SE_ERR_FNF (2) or SE_ERR_NOASSOC (31) on failure.</summary>
        public static int ShellExecute(int hwnd, string lpOperation, string lpFile, string lpParameters, string lpDirectory, int nShowCmd)
        {
            string file = (lpFile ?? "").Trim('"');
            try
            {
                Uri address;
                if (Uri.TryCreate(file, UriKind.Absolute, out address) && !address.IsFile)
                    Process.Start("xdg-open", "\"" + file + "\"");
                else
                    Process.Start(new ProcessStartInfo(file, lpParameters ?? "") { UseShellExecute = true, WorkingDirectory = lpDirectory ?? "" });
                return 42;
            }
            catch (Exception)
            {
                if (!File.Exists(file) && !Directory.Exists(file)) return 2;
                try { Process.Start("xdg-open", "\"" + file + "\""); return 42; }
                catch (Exception) { return 31; }
            }
        }

        /// <summary>The folder of a CSIDL (the values of Environment.SpecialFolder); S_OK, or E_FAIL with lpszPath unchanged.</summary>
        public static int SHGetFolderPath(int hwndOwner, int nFolder, int hToken, int dwFlags, ref string lpszPath)
        {
            string path = Environment.GetFolderPath((Environment.SpecialFolder)(nFolder & 0xFF));
            if (path == "") return unchecked((int)0x80004005);
            lpszPath = path;
            return 0;
        }
    }

    public static class User32
    {
        /// <summary>There is no desktop window here: 0, no owner.</summary>
        public static int GetDesktopWindow() => 0;

        const int SPI_SETDESKWALLPAPER = 20;

        /// <summary>SPI_SETDESKWALLPAPER: the picture lpvParam becomes the desktop's wallpaper setting, kept where Windows
        /// keeps it (HKEY_CURRENT_USER\Control Panel\Desktop, Wallpaper; Mono keeps the registry per user). Nonzero on
        /// success; 0 for a missing picture or another action.</summary>
        public static int SystemParametersInfo(int uAction, ushort uParam, string lpvParam, int fuWinIni)
        {
            if (uAction != SPI_SETDESKWALLPAPER || !File.Exists(lpvParam)) return 0;
            using (var desktop = Registry.CurrentUser.CreateSubKey(@"Control Panel\Desktop"))
                desktop.SetValue("Wallpaper", lpvParam);
            return 1;
        }
    }

    public static class Winmm
    {
        /// <summary>Plays a wave file (SND_FILENAME) through System.Media.SoundPlayer on a thread of its own, as SND_ASYNC
        /// asks, the way 021 calls it (Mono's SoundPlayer.Play lets a playing error end the process); 0 when the file is
        /// missing.</summary>
        public static int PlaySound(string name, int hmod, int flags)
        {
            if (!File.Exists(name)) return 0;
            var player = new SoundPlayer(name);
            new Thread(() => { try { player.PlaySync(); } catch (Exception) { } }) { IsBackground = true }.Start();
            return 1;
        }
    }

    public static class Mscms
    {
        /// <summary>The system folder of colour profiles (freedesktop: /usr/share/color/icc); 0 when it is missing.</summary>
        public static int GetColorDirectory(string pMachineName, ref string pBuffer, ref int pdwSize)
        {
            const string dir = "/usr/share/color/icc";
            if (!Directory.Exists(dir)) return 0;
            pBuffer = dir;
            pdwSize = dir.Length + 1;
            return 1;
        }
    }
}
