/*
 * Shared enums: a browser version choice, Windows versions as bit flags, a language-change
 * callback and three overall-status components.
 */
namespace Commons
{
	public enum FirefoxVersionSelect
	{
		FIREFOX_2, FIREFOX_3, NOT_SELECTED
	}

	public enum WindowsVersion
	{
		/// <summary>
		/// Each value is a distinct power of two, so versions can be OR-combined; None (0) means no
		/// bit is set.
		/// </summary>
		None = 0x0,
		Win95 = 0x1,
		Win98 = 0x2,
		WinME = 0x4,
		WinNT351 = 0x8,
		WinNT40 = 0x10,
		Win2000 = 0x20,
		WinXP = 0x40,
		WinVista = 0x80
	}

    namespace DataManager
    {
        public delegate void LanguageChangedDelegate();

        public enum OverallStatusComponent
        {
            ANTI_SPY,
            CLEANUP,
            BACKUP
        }
    }
}
