/*
 * Launches an executable in a subfolder beside this program's own executable, then exits without
 * waiting.
 */
using System.Diagnostics;
using System.IO;
using System.Windows.Forms;

namespace TravelSafeStarter
{
    class Program
    {
        static void Main(string[] args)
        {
            // StartupPath, not the working directory, keeps the target findable wherever this is
            // launched from.
            Process.Start(Path.Combine(Application.StartupPath, @"CryptBox\Obrotia.CryptBox.TravelSafe.exe"));
        }
    }
}
