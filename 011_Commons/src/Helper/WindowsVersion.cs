/*
 * Two enums describe a Windows version and its bitness. UNKNOWN_VERSION and X32_BIT are the zero
 * defaults.
 */
namespace Commons.Helper
{
    public enum WindowsVersion 
    {
        UNKNOWN_VERSION,
        WIN98,
        WIN_ME,
        WIN2000,
        WIN_NT,
        WIN_SERVER2003,
        WIN_XP,
        WIN7,
        WIN_VISTA,
        WIN8
    }

    public enum WindowsVersionBitness
    {
        X32_BIT,
        X64_BIT
    }
}
