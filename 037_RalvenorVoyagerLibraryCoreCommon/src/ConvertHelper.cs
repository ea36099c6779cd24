namespace Ralvenor.VoyagerLibrary.Core.Common
{
    /// <summary>
    /// Converts configuration text to values; the second argument is used when the text is missing or not valid.
    /// </summary>
    public static class ConvertHelper
    {
        public static int ToInt32(string? value, int fallback)
        {
            return int.TryParse(value, out var result) ? result : fallback;
        }

        public static bool ToBoolean(string? value, bool fallback)
        {
            return bool.TryParse(value, out var result) ? result : fallback;
        }
    }
}
