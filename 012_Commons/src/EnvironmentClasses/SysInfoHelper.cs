/*
 * Works out which Windows release the process is running on and answers questions about it.
 * SystemVersion reads Environment.OSVersion and maps its platform and version numbers to a
 * WindowsVersion value. IsCurrentWindowsSet compares that value with a caller-supplied mask.
 * IsNTOrHigher only checks the value it is given and never queries the system itself.
 */
using System;

namespace Commons.EnvironmentClasses
{
    public class SysInfoHelper
    {
        public SysInfoHelper()
        {
        }

        /// <summary>
        /// Returns true for exactly five values: WinNT351, WinNT40, Win2000, WinXP and WinVista.
        /// Any other value, such as Win95, returns false.
        /// </summary>
        public static bool IsNTOrHigher(WindowsVersion wVersion)
        {
            switch (wVersion)
            {
                case WindowsVersion.WinVista:
                case WindowsVersion.WinXP:
                case WindowsVersion.Win2000:
                case WindowsVersion.WinNT40:
                case WindowsVersion.WinNT351:
                    return true;
            }
            return false;
        }

        public static bool IsCurrentWindowsSet(WindowsVersion windowsVersion)
        {
            // Uses the argument as a bit mask. The result is true when every bit of the current
            // version is also set in the argument, so a combined mask that contains the current
            // version's bits passes.
            if ((SystemVersion & windowsVersion) == SystemVersion)
                return true;
            else
                return false;
        }

        public static WindowsVersion SystemVersion
        {
            get
            {
                // This is the fallback result. An unknown minor number, an NT major outside 3 to 6
                // (for example 10), or any other platform ID all return WinXP.
                WindowsVersion wVersion = WindowsVersion.WinXP;

                OperatingSystem OSInfo = Environment.OSVersion;

                switch (OSInfo.Platform)
                {
                    case PlatformID.Win32Windows:
                        // Win32 platform.
                        int minor = OSInfo.Version.Minor;
                        // Only minor versions 0, 10 and 90 are recognised. Anything else leaves
                        // the WinXP default in place.
                        switch (minor)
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
                        switch (OSInfo.Version.Major)
                        {
                            case 3:
                                wVersion = WindowsVersion.WinNT351;
                                break;
                            case 4:
                                wVersion = WindowsVersion.WinNT40;
                                break;
                            case 5:
                                if (OSInfo.Version.Minor == 0)
                                    wVersion = WindowsVersion.Win2000;
                                else
                                    wVersion = WindowsVersion.WinXP;
                                break;
                            // Every release with major version 6 is reported as WinVista, whatever
                            // its minor number.
                            case 6:
                                wVersion = WindowsVersion.WinVista;
                                break;
                          }
                        break;
                }

                return wVersion;
            }
        }
    }
}
