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
