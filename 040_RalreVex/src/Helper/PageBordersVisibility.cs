namespace RalreVex.Helper
{
    /// <summary>
    /// Explicit values 0 and 1; any stored or bound numeric value maps straight to these members.
    /// </summary>
    public enum PageBordersVisibility
    {
        /// <summary>
        ///     Zeigt alle PageBorders
        /// </summary>
        Show = 0,

        /// <summary>
        ///     Blendet alle PageBorders aus
        /// </summary>
        Hide = 1,
    }
}
