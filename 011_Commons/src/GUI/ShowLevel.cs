/*
 * Three display levels. SHOW_EXCEPTIONS is 0, the default for uninitialized fields.
 */
namespace Commons.GUI
{
    public enum ShowLevel
    {
        SHOW_EXCEPTIONS,
        SHOW_ALL,
        SHOW_ALL_AND_EXPECTED_EXCEPTIONS
    }
}
