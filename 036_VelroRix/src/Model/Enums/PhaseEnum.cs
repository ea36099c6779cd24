/*
 * Lists three working phases of an update, then five ready outcomes: four successes and one
 * failure.
 */
namespace VelroRix.Model.Enums {
    /// <summary>
    ///     PhaseEnum
    /// </summary>
    public enum PhaseEnum {
        CONNECT,
        DOWNLOAD,
        UPDATE,
        READY_SUCCESS_NOTHING_FOUND,
        READY_SUCCESS_MINOR,
        READY_SUCCESS_MAJOR,
        READY_SUCCESS_MAJOR_WEBSITE,
        READY_FAILURE
    }
}
