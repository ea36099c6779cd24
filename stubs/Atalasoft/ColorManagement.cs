// Stands in for Atalasoft dotImage's colour management, written from what 021_DigitalPro calls. Profiles read
// an ICC file's class and description; transforms are pass-throughs (pixels kept, the target profile attached).
using System;
using System.IO;
using System.Linq;
using System.Text;
using Atalasoft.Imaging.Metadata;

namespace Atalasoft.Imaging.ColorManagement
{
    public enum RenderingIntent { Perceptual, RelativeColorimetric }

    public enum ProfileClass { Unknown, Input, Display, Output, DeviceLink, ColorSpace, Abstract, NamedColor }

    public class ColorProfile
    {
        static readonly string[] Classes = { "", "scnr", "mntr", "prtr", "link", "spac", "abst", "nmcl" };

        public ColorProfile(string fileName) : this(File.ReadAllBytes(fileName)) { }

        public ColorProfile(byte[] data)
        {
            Data = data;
            Class = (ProfileClass)Math.Max(0, Array.IndexOf(Classes, data.Length > 16 ? Encoding.ASCII.GetString(data, 12, 4) : ""));
            Description = ReadDescription(data);
        }

        public byte[] Data { get; }
        /// <summary>The colour space signature of the profile ("RGB", "CMYK", "GRAY"...).</summary>
        public string ColorSpace => Data.Length > 20 ? Encoding.ASCII.GetString(Data, 16, 4).Trim() : "RGB";
        public void Save(string fileName) => File.WriteAllBytes(fileName, Data);
        public ProfileClass Class { get; }
        public string Description { get; }

        static string ReadDescription(byte[] d)
        {
            if (d.Length < 132) return "";
            int n = BE(d, 128);
            for (int k = 0; k < n && 132 + 12 * k + 12 <= d.Length; k++)
            {
                int e = 132 + 12 * k;
                if (Encoding.ASCII.GetString(d, e, 4) != "desc") continue;
                int at = BE(d, e + 4);
                var type = Encoding.ASCII.GetString(d, at, 4);
                if (type == "desc") return Encoding.ASCII.GetString(d, at + 12, BE(d, at + 8)).TrimEnd('\0');
                if (type == "mluc") return Encoding.BigEndianUnicode.GetString(d, at + BE(d, at + 20), BE(d, at + 16)).TrimEnd('\0');
            }
            return "";
        }

        static int BE(byte[] d, int i) => (d[i] << 24) | (d[i + 1] << 16) | (d[i + 2] << 8) | d[i + 3];

        /// <summary>A display-class profile described as sRGB (no profile data).</summary>
        public static ColorProfile FromSrgb() => new ColorProfile(new byte[0], ProfileClass.Display, "sRGB IEC61966-2.1");

        ColorProfile(byte[] data, ProfileClass c, string description) { Data = data; Class = c; Description = description; }

        /// <summary>The ICC profile in a JPEG's APP2 "ICC_PROFILE" segments, or Nothing.</summary>
        public static ColorProfile FromEmbedded(string fileName)
        {
            var all = File.ReadAllBytes(fileName);
            if (!JpegMarkerCollection.IsJpeg(all)) return null;
            var parts = JpegMarkerCollection.Read(all).Where(m => m.Type == JpegMarkerTypes.App2 && ExifParser.StartsWith(m.Data, "ICC_PROFILE\0"))
                .OrderBy(m => m.Data[12]).SelectMany(m => m.Data.Skip(14)).ToArray();
            return parts.Length == 0 ? null : new ColorProfile(parts);
        }

        /// <summary>No screen profile is known here: Nothing, and the name is "".</summary>
        public static ColorProfile GetProfileFromScreen() => null;
        public static string GetScreenProfileName() => "";
    }

    /// <summary>Pass-through: the pixels are kept and the target profile is attached.</summary>
    public class ColorTransform
    {
        readonly ColorProfile target;
        public ColorTransform(ColorProfile source, ColorProfile target) : this(source, target, RenderingIntent.Perceptual) { }
        public ColorTransform(ColorProfile source, ColorProfile target, RenderingIntent intent) { this.target = target; }

        public AtalaImage ConvertColorSpace(AtalaImage image, PixelFormat format)
        {
            var c = image.GetChangedPixelFormat(format);
            c.ColorProfile = target;
            return c;
        }
    }
}
