using Microsoft.Win32;
using System;
using System.Windows.Forms;

namespace Commons.EnvironmentClasses
{
    public class SysInfoHelper
    {
        public SysInfoHelper()
        {
        }

        #region static methods

        /// <summary>
        /// determines wether a windows version in at least NT or higher
        /// </summary>
        /// <param name="wVersion"></param>
        /// <returns></returns>
        static public bool IsNTOrHigher(WindowsVersion wVersion)
        {
            switch (wVersion)
            {
                case WindowsVersion.WinNT351:
                case WindowsVersion.WinNT40:
                case WindowsVersion.Win2000:
                case WindowsVersion.WinXP:
                case WindowsVersion.WinVista:
                    return true;
                default:
                    return false;
            }
        }

        static public bool IsCurrentWindowsSet(WindowsVersion windowsVersion)
        {
            if ((SystemVersion & windowsVersion) == SystemVersion)
                return true;
            else
                return false;
        }

        #endregion static methods

        #region static properties

        /// <summary>
        /// returns the system's windows version
        /// </summary>
        static public WindowsVersion SystemVersion
        {
            get
            {
                WindowsVersion wVersion = WindowsVersion.WinXP;
                OperatingSystem os = Environment.OSVersion;

                switch (os.Platform)
                {
                    case PlatformID.Win32Windows:
                        // Win9x-Reihe

                        switch (os.Version.Minor)
                        {
                            case 0:
                                wVersion = WindowsVersion.Win95;
                                break;
                            case 10:
                                wVersion = WindowsVersion.Win98;
                                break;
                            case 90:
                                wVersion = WindowsVersion.WinME;
                                break;
                        }
                        break;

                    case PlatformID.Win32NT:
                        // WinNT-Reihe

                        switch (os.Version.Major)
                        {
                            case 3:
                                wVersion = WindowsVersion.WinNT351;
                                break;
                            case 4:
                                wVersion = WindowsVersion.WinNT40;
                                break;
                            case 5:
                                if (os.Version.Minor == 0)
                                    wVersion = WindowsVersion.Win2000;
                                else
                                    wVersion = WindowsVersion.WinXP;
                                break;
                            case 6:
                                wVersion = WindowsVersion.WinVista;
                                break;
                        }
                        break;
                }
                return wVersion;
            }
        }

        #endregion
    }
}
