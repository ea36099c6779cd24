using System.IO;
using Claunia.PropertyList;

/// <summary>
/// Turns a property list file (binary or XML) into its XML form in place, so it can be read with
/// XmlDocument.
/// </summary>
internal static class PlConverter
{
    public static void ConvertPlistFile(string path)
    {
        if (!File.Exists(path))
            return;
        NSObject root = PropertyListParser.Parse(new FileInfo(path));
        PropertyListParser.SaveAsXml(root, new FileInfo(path));
    }
}
