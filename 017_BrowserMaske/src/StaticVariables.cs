namespace BrowserMaske
{
    /// <summary>
    /// Names the mask is known by: its autostart entry, the mutex it holds while it runs and the one
    /// that tells it to end (held by -exit and by the uninstaller).
    /// </summary>
    public static class StaticVariables
    {
        public const string APPLICATION_NAME = "AntiBrowserSpyBrowserMaske";
        public const string APPLICATION_MUTEX_NAME = "AntiBrowserSpyBrowserMaskeMutex";
        public const string APPLICATION_EXIT_MUTEX = "BrowserMaskExitMutex";
    }
}
