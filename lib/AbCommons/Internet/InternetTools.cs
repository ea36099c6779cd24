using System;
using System.Diagnostics;
using System.Net.NetworkInformation;

namespace AbCommons.Internet
{
    public static class InternetTools
    {
        /// <summary>
        /// Opens the address in the user's browser.
        /// </summary>
        public static void OpenURL(string url)
        {
            // Mono hands an address to no desktop opener; on Linux xdg-open (Debian's xdg-utils) plays that part.
            if (Environment.OSVersion.Platform == PlatformID.Unix)
                Process.Start("xdg-open", "\"" + url + "\"");
            else
                Process.Start(url);
        }

        /// <summary>
        /// True when a network connection is up; sends nothing.
        /// </summary>
        public static bool IsOnline()
        {
            return NetworkInterface.GetIsNetworkAvailable();
        }
    }
}
