using System.Diagnostics.CodeAnalysis;
using RalreVex.ViewModel.Commands;

namespace RalreVex.Helper
{
    /// <summary>
    /// Single shared command instances, so every binding to one of these fields reaches the same
    /// command object; the fields are readonly and are never replaced after type initialisation.
    /// </summary>
    public static class CommandHelper
    {
        /// <summary>
        ///     Schließt die Anwendung.
        /// </summary>
        [SuppressMessage("ReSharper", "InconsistentNaming")]
        public static readonly CloseApplicationCommand CloseApplication = new CloseApplicationCommand();

        /// <summary>
        ///     Zeigt die Anwendung erneut an.
        /// </summary>
        [SuppressMessage("ReSharper", "InconsistentNaming")]
        public static readonly ShowApplicationCommand ShowApplication = new ShowApplicationCommand();

        /// <summary>
        ///     Minimiert die Anwendung.
        /// </summary>
        public static readonly MinimizeApplicationCommand MinimzeApplication = new MinimizeApplicationCommand();

        /// <summary>
        ///     Ändert die Anwendungsgröße. Anwendung wird minimiert, wenn sie bereits maximiert ist.
        /// </summary>
        public static readonly ToggleApplicationSizeCommand ToggleApplication = new ToggleApplicationSizeCommand();
    }
}
