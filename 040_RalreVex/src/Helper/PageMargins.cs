namespace RalreVex.Helper
{
    /// <summary>
    /// Explicit values 0 to 6 keep stored or bound numbers stable; append new margins instead of
    /// renumbering. Crop1 to Crop3 differ only in which corners are cut.
    /// </summary>
    public enum PageMargins
    {
        /// <summary>
        ///     Es werden keine Seiten beschnitten
        /// </summary>
        None = 0,

        /// <summary>
        ///     5mm Seitenrand
        /// </summary>
        Small = 1,

        /// <summary>
        ///     10mm Seitenrand
        /// </summary>
        Big = 2,

        /// <summary>
        ///     5mm Abstand für Lochung in %
        /// </summary>
        Punch = 3,

        /// <summary>
        ///     Schneidet jede Seite um 5mm unten rechts ab
        /// </summary>
        Crop1 = 4,

        /// <summary>
        ///     Schneidet jede Seite um 5mm links oben ab
        /// </summary>
        Crop2 = 5,

        /// <summary>
        ///     Schneidet jede Seite um 5mm rechts oben ab
        /// </summary>
        Crop3 = 6,
    }
}
