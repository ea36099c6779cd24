using System;

namespace Commons.Helper
{
    /// <summary>
    /// The Windows version the program runs on; UNKNOWN_VERSION on any other system.
    /// </summary>
    public static class WindowsVersionInfo
    {
        public static WindowsVersion Version
        {
            get
            {
                OperatingSystem os = Environment.OSVersion;
                if (os.Platform == PlatformID.Win32Windows)
                    return os.Version.Minor == 90 ? WindowsVersion.WIN_ME : WindowsVersion.WIN98;
                if (os.Platform != PlatformID.Win32NT)
                    return WindowsVersion.UNKNOWN_VERSION;
                switch (os.Version.Major)
                {
                    case 4:
                        return WindowsVersion.WIN_NT;
                    case 5:
                        if (os.Version.Minor == 0)
                            return WindowsVersion.WIN2000;
                        return os.Version.Minor == 1 ? WindowsVersion.WIN_XP : WindowsVersion.WIN_SERVER2003;
                    case 6:
                        if (os.Version.Minor == 0)
                            return WindowsVersion.WIN_VISTA;
                        return os.Version.Minor == 1 ? WindowsVersion.WIN7 : WindowsVersion.WIN8;
                    default:
                        return os.Version.Major > 6 ? WindowsVersion.WIN8 : WindowsVersion.UNKNOWN_VERSION;
                }
            }
        }

        public static bool Is64Bit()
        {
            return Environment.Is64BitOperatingSystem;
        }
    }
}
