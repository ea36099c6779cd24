using System.Diagnostics;

namespace AbProcessManager
{
    public enum KnownProcess
    {
        FireFox
    }

    /// <summary>
    /// Tells whether a known program is running.
    /// </summary>
    public static class ProcessChecker
    {
        public static bool IsActive(KnownProcess process)
        {
            return Process.GetProcessesByName(ProcessName(process)).Length > 0;
        }

        private static string ProcessName(KnownProcess process)
        {
            switch (process)
            {
                case KnownProcess.FireFox:
                    return "firefox";
                default:
                    return process.ToString().ToLower();
            }
        }
    }
}
