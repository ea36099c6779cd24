namespace Commons.GUI
{
    /// <summary>
    /// Three reporting levels, from exceptions only up to everything plus expected exceptions.
    /// </summary>
    public enum ShowLevel
    {
        SHOW_EXCEPTIONS,
        SHOW_ALL,
        SHOW_ALL_AND_EXPECTED_EXCEPTIONS
    }
}
