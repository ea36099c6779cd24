using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;
using Xunit;

namespace SmallParts.Tests
{
    /// <summary>
    /// Small programs run as the README starts them, from their own build folders: 038's starter and 018's installer.
    /// </summary>
    public class SmallProgramsTests
    {
        private readonly string dir = Path.Combine(Path.GetTempPath(), "SmallPrograms.Tests-" + Guid.NewGuid().ToString("N"));

        /// <summary>
        /// The program's exe in its part's build folder (of this test's configuration), found above this test's folder.
        /// </summary>
        private static string Exe(string part, string name)
        {
            string testFolder = Path.GetDirectoryName(typeof(SmallProgramsTests).Assembly.Location)!;
            string configuration = Path.GetFileName(testFolder);
            DirectoryInfo root = new DirectoryInfo(testFolder);
            while (!Directory.Exists(Path.Combine(root.FullName, part)))
                root = root.Parent!;
            return Path.Combine(root.FullName, part, "src", "bin", configuration, name);
        }

        /// <summary>
        /// Runs the exe with Mono in a new folder that is its working folder and its user's data folder; gives what
        /// it and the programs it starts write to the console.
        /// </summary>
        private string Run(string exe, string arguments)
        {
            Directory.CreateDirectory(dir);
            var start = new ProcessStartInfo("mono", "\"" + exe + "\" " + arguments)
            {
                UseShellExecute = false, RedirectStandardOutput = true, WorkingDirectory = dir
            };
            start.EnvironmentVariables["XDG_DATA_HOME"] = dir;
            using (Process process = Process.Start(start)!)
            {
                string output = process.StandardOutput.ReadToEnd();
                Assert.True(process.WaitForExit(60000));
                Assert.Equal(0, process.ExitCode);
                return output;
            }
        }

        [Fact]
        public void TravelSafeStarterStartsTheCryptBoxProgramBesideIt()
        {
            string exe = Exe("038_TravelSafeStarter", "TravelSafeStarter.exe");

            string output = Run(exe, "");

            Assert.Contains("Obrotia.CryptBox.TravelSafe stand-in started", output);
        }

        [Fact]
        public void SilentInstallerLogsEachFailedStepAndEnds()
        {
            string exe = Exe("018_RalreVexPrinterPlusPlusSilentIns", "RalreVexPrinterPlusPlusSilentInstaller.exe");
            string log = Path.Combine(dir, "RalreVexPrinterPlusPlusSilentInstaller", "Logs", "Log.txt");
            // The log's entries without the start lines: level and message up to its details.
            Func<string[]> entries = () => File.ReadAllLines(log).Select(l => Regex.Match(l, @"^\S+ \S+ (\w+) ([^!:]*)"))
                .Where(m => m.Success && m.Groups[1].Value != "START").Select(m => m.Groups[1].Value + " " + m.Groups[2].Value.Trim()).ToArray();
            string[] cleanup = { "INFO Stop print spooler..", "ERROR Restarting print spooler failed", "WARN Failed to delete printer" };

            Run(exe, "");
            Assert.Equal(cleanup.Concat(new[] { "INFO Using Installer", "ERROR Failed to install printer driver", "WARN Failed to set default printer" }), entries());

            File.Delete(log);
            Run(exe, "-uninstall");
            Assert.Equal(cleanup.Concat(new[] { "ERROR Printer unisntallation failed" }), entries());
        }
    }
}
