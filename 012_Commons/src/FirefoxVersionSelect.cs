namespace Commons
{
    /// <summary>
    /// The default value is FIREFOX_2, not NOT_SELECTED, since it comes first.
    /// </summary>
    public enum FirefoxVersionSelect
    {
        FIREFOX_2,
        FIREFOX_3,
        NOT_SELECTED
    }
}
