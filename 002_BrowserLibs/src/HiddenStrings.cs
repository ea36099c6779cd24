using System.Resources;

/// <summary>
/// The program's encoded string table. Its table and decoding routine are not in the tree, so
/// every look-up ends with MissingManifestResourceException.
/// </summary>
internal static class LookupStrings
{
    public static string Get(int id)
    {
        throw new MissingManifestResourceException("String table entry " + id + " is not available.");
    }

    public static string dr(int id)
    {
        return Get(id);
    }
}

/// <summary>
/// Encoded strings of the cookie providers; the table is not in the tree (see LookupStrings).
/// </summary>
internal static class Encryptor
{
    public static string GoogleAnalyticsUrl
    {
        get { throw new MissingManifestResourceException("Encoded string GoogleAnalyticsUrl is not available."); }
    }
}
