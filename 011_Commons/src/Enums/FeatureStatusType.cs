/*
 * Four-valued feature status. SET_TO_DEFINED is 0 and is the default.
 */
namespace Commons.Enums {
    public enum FeatureStatusType {
        SET_TO_DEFINED,
        NOT_SET_TO_DEFINED,
        NO_INFO,
        IGNORED
    }
}
