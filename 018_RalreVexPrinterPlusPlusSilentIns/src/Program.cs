/*
 * Silently installs or uninstalls a virtual printer and its processing program. Main starts
 * logging, picks the MSI path for the OS bitness, then cleans up before either branch: it restarts
 * the spooler, cancels jobs on the printer's queue, deletes its registry keys and removes the
 * printer through WMI. With "-uninstall" it kills helper processes, runs msiexec /x and deletes
 * the install folder. Otherwise it runs the MSI and custom action, appends the current default
 * printer's name to a temp file, makes this printer the default and starts the processing
 * executable. Each step logs its own exceptions, so later steps still run after most failures.
 */
using AbCommons.Helper;
using AbCommons.Models;
using AbLog;
using System;
using System.Collections;
using System.Collections.Generic;
using System.Configuration.Install;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Management;
using System.Printing;
using System.Runtime.InteropServices;
using System.ServiceProcess;
using Microsoft.Win32;
using PrinterPlusPlusSetupCustomAction;

namespace RalreVex.PrinterPlusPlus.SilentInstaller
{
    public class Program
    {
        /// <summary>
        /// One value used as the printer name, the Program Files subfolder, the registry subkey
        /// names and the queue-name substring.
        /// </summary>
        private const string PrinterName = "RalreVex";

        /// <summary>
        /// Returns false on failure; nothing here reads the Win32 error that SetLastError records.
        /// </summary>
        [DllImport("winspool.drv", CharSet = CharSet.Auto, SetLastError = true)]
        public static extern bool SetDefaultPrinter(string Name);

        private static void Main(string[] args)
        {
            // Both stay null if path resolution throws below.
            string printerPlusPlusPath = null;
            string installerFile = null;

            try
            {
                Log.Instance.Startup(CreateAppInformation());
            }
            catch (Exception e)
            {
                System.Windows.Forms.MessageBox.Show("Couldn't initialize Logger! Exception: " + e);
            }

            try
            {
                if (WindowsVersionHelper.is64bit())
                {
                    printerPlusPlusPath = ApplicationHelper.GetApplicationPath();
                }
                else
                {
                    printerPlusPlusPath = ApplicationHelper.GetApplicationPath();
                }

                // Relative to the install folder; on a 64-bit OS InstallPrinter combines this with
                // Program Files\RalreVex to give Program
                // Files\RalreVex\x64\PrinterPlusPlusSetup_x64.msi.
                installerFile = Environment.Is64BitOperatingSystem ? @"x64\PrinterPlusPlusSetup_x64.msi" : @"x86\PrinterPlusPlusSetup.msi";

            }
            catch (Exception e)
            {
                Log.Instance.Warn("Error when setting printer++ path! Exception: " + e);
            }

            try
            {
                // Only RestartSpooler guards itself here; an exception from ClearPrintingQueue
                // jumps to the catch and skips the registry cleanup and WMI removal in this block.
                RestartSpooler();
                ClearPrintingQueue();
                DeleteRegKeys();

                if (RemovePrinter(PrinterName))
                {
                    Log.Instance.Info("Printer successfully deleted! ");
                }
            }
            catch (Exception)
            {
                Log.Instance.Warn("Failed to delete printer! ");
            }

            // LINQ Contains over the array, so the argument must match "-uninstall" exactly,
            // including case.
            if (args.Contains("-uninstall"))
            {
                UninstallPrinter();
                // Run again after uninstalling because the MSI removal may recreate or leave these
                // keys.
                DeleteRegKeys();
            }
            else
            {
                try
                {
                    InstallPrinter(installerFile);
                    // Read after the MSI runs but before SetDefaultPrinter, so it records
                    // whichever printer is default at that point.
                    CachePrinterName(GetCurrentDefaultPrinterName());

                    if (SetDefaultPrinter(PrinterName))
                    {
                        Log.Instance.Info("Printer successfully set! ");
                    }
                }
                catch (Exception)
                {
                    Log.Instance.Warn("Failed to set default printer! ");
                }

                // Runs even when installation failed; StartPrinterProcessor itself checks that the
                // executable exists.
                StartPrinterProcessor(printerPlusPlusPath);
            }
        }

        protected static AppInformation CreateAppInformation()
        {
            return ApplicationHelper.CreateAppInformation(Properties.Settings.Default.Properties);
        }

        public static void CachePrinterName(string printerName)
        {
            // The file is opened in append mode and Write adds no separator, so names from earlier
            // runs stay in front of the new one.
            string filePath = Path.Combine(Path.GetTempPath(), "previous_default_printer_name.txt");
            try
            {
                using (StreamWriter sw = new StreamWriter(filePath, true))
                {
                    sw.Write("{0}", printerName);
                    sw.Flush();
                }
            }
            catch (Exception e)
            {
                Log.Instance.Error("Printer couldn't be cached! Exception: " + e);
            }
        }

        /// <summary>
        /// Returns the Name of the first Win32_Printer whose Default property is true, or null when
        /// none is.
        /// </summary>
        private static string GetCurrentDefaultPrinterName()
        {
            var query = new ObjectQuery("SELECT * FROM Win32_Printer");
            var searcher = new ManagementObjectSearcher(query);

            // A missing Default value casts to a null bool?, which is not equal to true, so that
            // printer is skipped.
            return searcher.Get()
                .Cast<ManagementBaseObject>()
                .Where(mo => (bool?)mo["Default"] == true)
                .Select(mo => mo["Name"] as string)
                .FirstOrDefault();
        }

        /// <summary>
        /// Every failure inside is logged, never rethrown, so Main continues to DeleteRegKeys.
        /// </summary>
        private static void UninstallPrinter()
        {
            try
            {
                string installPath;
                if (WindowsVersionHelper.is64bit())
                {
                    installPath = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles), PrinterName);
                }
                else
                {
                    installPath = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ProgramFilesX86), PrinterName);
                }

                // GetProcessesByName matches process names without the ".exe" suffix.
                foreach (var helperProcess in Process.GetProcessesByName("PrinterPlusPlus_CP"))
                {
                    helperProcess.Kill();
                }
                foreach (var helperProcess in Process.GetProcessesByName("PrinterPlusPlus_CP.exe"))
                {
                    helperProcess.Kill();
                }

                // The UninstallString value is read from the Monitors key itself; the program it
                // names is started without waiting.
                var sub = Registry.LocalMachine.OpenSubKey(@"SYSTEM\CurrentControlSet\Control\Print\Monitors");
                if (sub != null)
                {
                    var uninst = (string)sub.GetValue("UninstallString");
                    if (File.Exists(uninst)) Process.Start(uninst);
                }

                // Makes the relative MSI path below resolve inside the install folder; throws if
                // the folder is missing, which aborts the rest.
                Directory.SetCurrentDirectory(installPath);

                var installerFile = Environment.Is64BitOperatingSystem ? @"x64\PrinterPlusPlusSetup_x64.msi" : @"x86\PrinterPlusPlusSetup.msi";
                // "/x" removes the product and "/q" suppresses the UI.
                var process = Process.Start("msiexec", "/x " + installerFile + " /q");

                if (process != null)
                {
                    // The folder is deleted only after msiexec has exited, so the uninstaller no
                    // longer needs its files.
                    process.WaitForExit();
                    try
                    {
                        if (Directory.Exists(installPath)) Directory.Delete(installPath, true);
                    }
                    catch (Exception)
                    {
                        Log.Instance.Info("Couldn't delete folder! " + installPath);
                    }
                }
            }
            catch (Exception e)
            {
                Log.Instance.Error("Printer unisntallation failed! " + e);
            }
        }

        /// <summary>
        /// Three separate try blocks, so a failure on one key does not stop the others being
        /// deleted.
        /// </summary>
        private static void DeleteRegKeys()
        {
            try
            {
                using (var reg = Registry.LocalMachine.OpenSubKey(@"SYSTEM\CurrentControlSet\Control\Print\Monitors", true))
                {
                    if (reg != null)
                    {
                        // Checked first because DeleteSubKeyTree(string) throws when the subkey is
                        // absent.
                        var key = reg.OpenSubKey("PrinterPlusPlus");
                        if (key != null)
                        {
                            reg.DeleteSubKeyTree("PrinterPlusPlus");
                            Log.Instance.Info("Printer++ Key deleted! ");
                        }
                    }
                }

            }
            catch (Exception e)
            {
                Log.Instance.Error("Couldn't delete reg keys! " + e);
            }

            try
            {
                using (var reg = Registry.LocalMachine.OpenSubKey(@"SYSTEM\CurrentControlSet\Control\Print\Monitors", true))
                {
                    if (reg != null)
                    {
                        var key = reg.OpenSubKey(PrinterName);
                        if (key != null)
                        {
                            reg.DeleteSubKeyTree(PrinterName);
                            Log.Instance.Info("Monitors Key deleted! ");
                        }
                    }
                }

            }
            catch (Exception e)
            {
                Log.Instance.Error("Monitors Keys deletion failed! " + e);
            }


            try
            {
                // The Printers key holds the spooler's entry for the printer, separate from the
                // port monitor entries above.
                using (var reg = Registry.LocalMachine.OpenSubKey(@"SYSTEM\CurrentControlSet\Control\Print\Printers", true))
                {
                    if (reg != null)
                    {
                        var key = reg.OpenSubKey(PrinterName);

                        if (key != null)
                        {
                            reg.DeleteSubKeyTree(PrinterName);
                            Log.Instance.Info("Printers Key deleted! ");
                        }
                    }
                }

            }
            catch (Exception e)
            {
                Log.Instance.Error("Printers Key deletion failed! " + e);
            }

        }

        /// <summary>
        /// Cancels every job on the first local queue whose full name contains PrinterName; does
        /// nothing when no queue matches.
        /// </summary>
        private static void ClearPrintingQueue()
        {
            PrintServer server = new PrintServer();
            var q = server.GetPrintQueues().FirstOrDefault(t => t.FullName.Contains(PrinterName));
            if (q != null)
            {
                // Refreshes the queue's cached properties before its job list is read.
                q.Refresh();
                var jobs = q.GetPrintJobInfoCollection();
                foreach (var job in jobs)
                {
                    job.Cancel();
                    Log.Instance.Info("Job canceled! ");
                }
            }
        }

        /// <summary>
        /// Stops the spooler if it is running and waits for Stopped, then starts it and waits for
        /// Running; WaitForStatus has no timeout, so either wait can block indefinitely.
        /// </summary>
        private static void RestartSpooler()
        {
            Log.Instance.Info("Stop print spooler.. ");
            try
            {
                ServiceController controller = new ServiceController("Spooler");
                if (!controller.Status.Equals(ServiceControllerStatus.Stopped))
                {
                    if (!controller.Status.Equals(ServiceControllerStatus.StopPending))
                    {
                        controller.Stop();
                        controller.WaitForStatus(ServiceControllerStatus.Stopped);
                    }
                }

                Log.Instance.Info("Restart print spooler .. ");
                controller.Start();
                controller.WaitForStatus(ServiceControllerStatus.Running);
            }
            catch (Exception e)
            {
                Log.Instance.Error("Restarting print spooler failed! " + e);
            }
        }

        /// <summary>
        /// Deletes every WMI printer whose name equals printerName ignoring case; returns true if
        /// at least one was deleted, false when none matched or the query failed before any
        /// deletion.
        /// </summary>
        private static bool RemovePrinter(string printerName)
        {
            var returnValue = false;

            try
            {
                var scope = new ManagementScope(ManagementPath.DefaultPath);
                scope.Connect();

                var query = new SelectQuery("select * from Win32_Printer");
                var searcher = new ManagementObjectSearcher(scope, query);
                foreach (ManagementObject o in searcher.Get())
                {
                    // Lower-casing both sides makes, for example, "ralrevex" match "RalreVex".
                    if (o["Name"].ToString().ToLower().Equals(printerName.ToLower()))
                    {
                        o.Delete();
                        returnValue = true;
                    }
                }
            }
            catch (Exception e)
            {
                Log.Instance.Error("Printer removing failed! " + e);
            }
            return returnValue;
        }

        private static void StartPrinterProcessor(string printerPlusPlusPath)
        {
            // Starts the processing executable only if it exists under printerPlusPlusPath and no
            // process named PrinterPlusPlus_CP is running.
            if (File.Exists(Path.Combine(printerPlusPlusPath, "PrinterPlusPlus_CP.exe")) && !IsAlreadyStarted("PrinterPlusPlus_CP"))
            {
                Process.Start(Path.Combine(printerPlusPlusPath, "PrinterPlusPlus_CP.exe"));
            }
        }

        /// <summary>
        /// Returns false when the process lookup throws, so the caller then starts a new instance.
        /// </summary>
        private static bool IsAlreadyStarted(string processName)
        {
            try
            {
                if (Process.GetProcessesByName(processName).Length == 0)
                {
                    return false;
                }
                return true;
            }
            catch (Exception e)
            {
                Log.Instance.Error("Error when checking if processor exe is already running! Exception: " + e);
                return false;
            }
        }

        /// <summary>
        /// Runs the MSI from the install folder, then calls the setup custom action directly.
        /// </summary>
        private static void InstallPrinter(string installerFile)
        {
            string path;

            if (WindowsVersionHelper.is64bit())
            {
                path = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles), PrinterName);
            }
            else
            {
                path = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ProgramFilesX86), PrinterName);
            }

            Log.Instance.Info("Using Installer:" + Path.Combine(path, installerFile));

            try
            {
                // Process.Start on an .msi path goes through the shell's file association, with
                // "/qn" passed as its arguments; the null-conditional skips waiting when no
                // process object is returned.
                Process.Start(Path.Combine(path, installerFile), "/qn")?.WaitForExit();

                // An empty SortedList is passed as the installer's state dictionary.
                new PrinterPlusPlusSetupCustomAction.Installer().Install(new SortedList());
            }
            catch (Exception e)
            {
                Log.Instance.Error("Failed to install printer driver! Exception: " + e);
            }
        }
    }
}
