namespace RalreVex.Helper
{
    /// <summary>
    /// Values 0 to 5 are explicit, so member order matters to any stored setting. SinglePage alone
    /// prints without page borders, and Booklet prints as a brochure instead of an n-up sheet.
    /// </summary>
    public enum PrintjobView
    {
        /// <summary>
        ///     Fügt eine Seite  pro Seite ein.
        ///     Wird ohne Pageborders gedruckt.
        /// </summary>
        SinglePage = 0,

        /// <summary>
        ///     Fügt zwei Seiten pro Seite ein.
        ///     Wird mit Pageborders gedruckt.
        /// </summary>
        TwoPages = 1,

        /// <summary>
        ///     Fügt vier Seiten pro Seite ein.
        ///     Wird mit Pageborders gedruckt.
        /// </summary>
        FourPages = 2,

        /// <summary>
        ///     Fügt sechs Seiten pro Seite ein.
        ///     Wird mit Pageborders gedruckt.
        /// </summary>
        Sixpages = 3,

        /// <summary>
        ///     Fügt acht Seiten pro Seite ein.
        ///     Wird mit Pageborders gedruckt.
        /// </summary>
        EightPages = 4,

        /// <summary>
        ///     Fügt jeweils acht Seiten zu einer Brochure zusammen.
        ///     Wird als Brochure gedruckt.
        /// </summary>
        Booklet = 5,
    }
}
