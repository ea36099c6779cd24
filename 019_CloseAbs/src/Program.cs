/*
 * Asks a process named AntiBrowserSpy to close. It first holds a named mutex five times for two
 * seconds each, then for up to five rounds asks every matching process to close its main window,
 * stopping as soon as none is found.
 */
using System;
using System.Diagnostics;
using System.Threading;

namespace CloseAbs
{
    class Program
    {
        static void Main(string[] args)
        {
            string exeName = "AntiBrowserSpy";
            string processName = "AntiBrowserSpy.exe";

            ExitBrowserMask(); 
            // A process that ignores the close request is asked at most five times; any exception
            // just waits half a second before the next round.
            for (int i = 1; i <= 5; i++)
            {
                try
                {
                    if (IsActive(exeName))
                    {
                        ExitProcess(exeName);
                        Thread.Sleep(500);
                    }
                    else
                    {
                        return;
                    }
                    try
                    {
                        // Stripping ".exe" matters because ProcessName has no extension; the
                        // result equals exeName, so this checks the same process a second time.
                        if(IsActive(System.IO.Path.GetFileNameWithoutExtension(processName)))
                        {
                            ExitProcess(System.IO.Path.GetFileNameWithoutExtension(processName));
                            Thread.Sleep(500);
                        }else
                        {
                            return;
                        }
                    }
                    catch
                    {
                        Thread.Sleep(500);
                    }
                }
                catch
                {
                    Thread.Sleep(500);
                }
            }
        }
        private static void ExitBrowserMask()
        {
            string mutexName = "BrowserMaskExitMutex"; 
            for (int i = 1; i <= 5; i++)
            {
                try
                {
                    // Passing true requests initial ownership; the mutex is released on dispose
                    // after the sleep.
                    using (Mutex mutex = new Mutex(true, mutexName))
                    {
                        Thread.Sleep(2000);
                    }
                }
                catch
                {

                }
            }
        }
        
        public static void ExitProcess(string processName)
        {
            Process[] process = Process.GetProcesses();
            processName = processName.ToLower();
            foreach (Process p in process)
            {
                if (p.ProcessName.ToLower().Equals(processName))
                {
                    // CloseMainWindow only asks the main window to close; it does not kill the
                    // process, so a windowless one keeps running.
                    p.CloseMainWindow();
                }
            }
        }

        public static bool IsActive(string processName)
        {
            Process[] process = Process.GetProcesses();
            foreach (Process p in process)
            {
                // Both sides are lowered, so the match ignores case; the first match returns true.
                if (p.ProcessName.ToLower().Equals(processName.ToLower()))
                    return true;
            }
            return false;
        }
    }
}
