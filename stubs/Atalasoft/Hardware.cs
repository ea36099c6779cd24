// Stand-in for Atalasoft.Hardware (dotImage's processor information): the vendor string that 021's IsIntel reads,
// from /proc/cpuinfo here.
namespace Atalasoft.Hardware
{
    public static class Cpu
    {
        public static string ManufacturerCode
        {
            get
            {
                try
                {
                    foreach (var line in System.IO.File.ReadAllLines("/proc/cpuinfo"))
                        if (line.StartsWith("vendor_id") || line.StartsWith("CPU implementer"))
                            return line.Substring(line.IndexOf(':') + 1).Trim();
                }
                catch (System.IO.IOException) { }
                catch (System.UnauthorizedAccessException) { }
                return System.Environment.GetEnvironmentVariable("PROCESSOR_IDENTIFIER") ?? "";
            }
        }
    }
}
