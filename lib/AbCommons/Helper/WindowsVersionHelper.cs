using System;

namespace AbCommons.Helper
{
    public enum WindowsVersion
    {
        Other,
        Windows7
    }

    public static class WindowsVersionHelper
    {
        public static bool is64bit()
        {
            return Environment.Is64BitOperatingSystem;
        }

        public static WindowsVersion Version
        {
            get
            {
                OperatingSystem os = Environment.OSVersion;
                return os.Platform == PlatformID.Win32NT && os.Version.Major == 6 && os.Version.Minor == 1
                    ? WindowsVersion.Windows7 : WindowsVersion.Other;
            }
        }
    }
}
