// Stand-in for SE.Halligang.CsXmpToolkit (Xmp, XmpFiles, XmpCore): opens an image file, takes a new XMP packet and
// writes it into the file: the APP1 segment of a JPEG, image resource 1060 of a PSD, tag 700 of a TIFF or DNG.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;
using System.Xml;

namespace SE.Halligang.CsXmpToolkit
{
    public enum XmpFileMode { ForUpdate }

    public static class XmpFiles
    {
        public static bool Initialize() => true;
    }

    /// <summary>The XMP data model of one file: here, the packet.</summary>
    public class XmpCore
    {
        public static bool Initialize() => true;

        internal string Packet;

        /// <summary>Replaces the data with the packet given (an x:xmpmeta or rdf:RDF document, wrapped or not).</summary>
        public void ParseFromBuffer(string buffer)
        {
            var doc = new XmlDocument();
            doc.LoadXml(buffer);
            var root = doc.DocumentElement;
            string xml = root.LocalName == "RDF"
                ? "<x:xmpmeta xmlns:x=\"adobe:ns:meta/\">" + root.OuterXml + "</x:xmpmeta>" : root.OuterXml;
            Packet = "<?xpacket begin=\"\uFEFF\" id=\"W5M0MpCehiHzreSzNTczkc9d\"?>\n" + xml + "\n"
                + new string(' ', 2048) + "\n<?xpacket end=\"w\"?>";
        }
    }

    public sealed class Xmp : IDisposable
    {
        private static readonly byte[] JpegXmpId = Encoding.ASCII.GetBytes("http://ns.adobe.com/xap/1.0/\0");
        private readonly string path;
        private readonly XmpFileMode mode;

        private Xmp(string path, XmpFileMode mode)
        {
            this.path = path;
            this.mode = mode;
        }

        public XmpCore XmpCore { get; } = new XmpCore();

        public static Xmp FromFile(string path, XmpFileMode mode)
        {
            if (!File.Exists(path)) throw new FileNotFoundException("No such file", path);
            Format(File.ReadAllBytes(path));
            return new Xmp(path, mode);
        }

        private static string Format(byte[] b)
        {
            if (b.Length > 3 && b[0] == 0xFF && b[1] == 0xD8) return "jpeg";
            if (b.Length > 26 && Encoding.ASCII.GetString(b, 0, 4) == "8BPS") return "psd";
            if (b.Length > 8 && (b[0] == 'I' && b[1] == 'I' && b[2] == 42 || b[0] == 'M' && b[1] == 'M' && b[3] == 42)) return "tiff";
            throw new NotSupportedException("No XMP handler for this file format");
        }

        /// <summary>Writes the packet into the file.</summary>
        public void Save()
        {
            if (mode != XmpFileMode.ForUpdate) throw new InvalidOperationException("The file was opened read-only");
            if (XmpCore.Packet == null) return;
            byte[] b = File.ReadAllBytes(path), packet = Encoding.UTF8.GetBytes(XmpCore.Packet);
            switch (Format(b))
            {
                case "jpeg": b = SaveJpeg(b, packet); break;
                case "psd": b = SavePsd(b, packet); break;
                default: b = SaveTiff(b, packet); break;
            }
            File.WriteAllBytes(path, b);
        }

        private static byte[] SaveJpeg(byte[] b, byte[] packet)
        {
            if (packet.Length + JpegXmpId.Length > 65533) throw new InvalidOperationException("XMP packet too large for JPEG");
            var o = new MemoryStream();
            o.Write(b, 0, 2);
            int at = 2;
            bool written = false;
            void WriteXmp()
            {
                int size = 2 + JpegXmpId.Length + packet.Length;
                o.Write(new byte[] { 0xFF, 0xE1, (byte)(size >> 8), (byte)size }, 0, 4);
                o.Write(JpegXmpId, 0, JpegXmpId.Length);
                o.Write(packet, 0, packet.Length);
                written = true;
            }
            while (at + 4 <= b.Length && b[at] == 0xFF && b[at + 1] != 0xDA)
            {
                byte marker = b[at + 1];
                int len = (b[at + 2] << 8) | b[at + 3];
                bool isXmp = marker == 0xE1 && len >= 2 + JpegXmpId.Length && b.Skip(at + 4).Take(JpegXmpId.Length).SequenceEqual(JpegXmpId);
                // The packet goes after the JFIF and Exif segments, in place of an old packet.
                if (!written && marker != 0xE0 && !(marker == 0xE1 && !isXmp)) WriteXmp();
                if (!isXmp) o.Write(b, at, 2 + len);
                at += 2 + len;
            }
            if (!written) WriteXmp();
            o.Write(b, at, b.Length - at);
            return o.ToArray();
        }

        private static uint Be32(byte[] b, int at) => (uint)(b[at] << 24 | b[at + 1] << 16 | b[at + 2] << 8 | b[at + 3]);
        private static byte[] Be32(uint v) => new[] { (byte)(v >> 24), (byte)(v >> 16), (byte)(v >> 8), (byte)v };

        private static byte[] SavePsd(byte[] b, byte[] packet)
        {
            int resAt = 26 + 4 + (int)Be32(b, 26);
            int resLen = (int)Be32(b, resAt), end = resAt + 4 + resLen;
            var res = new MemoryStream();
            for (int at = resAt + 4; at + 12 <= end;)
            {
                int id = b[at + 4] << 8 | b[at + 5];
                int nameLen = b[at + 6] + 1;
                nameLen += nameLen % 2;
                int size = (int)Be32(b, at + 6 + nameLen), total = 6 + nameLen + 4 + size + size % 2;
                if (id != 1060) res.Write(b, at, total);
                at += total;
            }
            res.Write(Encoding.ASCII.GetBytes("8BIM"), 0, 4);
            res.Write(new byte[] { 0x04, 0x24, 0, 0 }, 0, 4);
            res.Write(Be32((uint)packet.Length), 0, 4);
            res.Write(packet, 0, packet.Length);
            if (packet.Length % 2 == 1) res.WriteByte(0);
            var o = new MemoryStream();
            o.Write(b, 0, resAt);
            o.Write(Be32((uint)res.Length), 0, 4);
            res.WriteTo(o);
            o.Write(b, end, b.Length - end);
            return o.ToArray();
        }

        /// <summary>Puts the packet at the end of the file, and after it the first IFD again with tag 700 pointing at
        /// the packet.</summary>
        private static byte[] SaveTiff(byte[] b, byte[] packet)
        {
            bool le = b[0] == 'I';
            uint U(int at, int n) { uint v = 0; for (int i = 0; i < n; i++) v |= (uint)b[at + i] << 8 * (le ? i : n - 1 - i); return v; }
            void Put(List<byte> to, uint v, int n) { for (int i = 0; i < n; i++) to.Add((byte)(v >> 8 * (le ? i : n - 1 - i))); }

            var o = new List<byte>(b);
            if (o.Count % 2 == 1) o.Add(0);
            uint packetAt = (uint)o.Count;
            o.AddRange(packet);
            if (o.Count % 2 == 1) o.Add(0);

            int ifd = (int)U(4, 4), count = (int)U(ifd, 2);
            var entries = new List<byte[]>();
            for (int i = 0; i < count; i++) entries.Add(b.Skip(ifd + 2 + 12 * i).Take(12).ToArray());
            var tag = new List<byte>();
            Put(tag, 700, 2); Put(tag, 1, 2); Put(tag, (uint)packet.Length, 4); Put(tag, packetAt, 4);
            int old = entries.FindIndex(e => (le ? e[0] | e[1] << 8 : e[0] << 8 | e[1]) == 700);
            if (old >= 0) entries[old] = tag.ToArray();
            else entries.Add(tag.ToArray());
            entries = entries.OrderBy(e => le ? e[0] | e[1] << 8 : e[0] << 8 | e[1]).ToList();

            uint newIfd = (uint)o.Count;
            Put(o, (uint)entries.Count, 2);
            foreach (var e in entries) o.AddRange(e);
            Put(o, U(ifd + 2 + 12 * count, 4), 4);
            var head = new List<byte>();
            Put(head, newIfd, 4);
            for (int i = 0; i < 4; i++) o[4 + i] = head[i];
            return o.ToArray();
        }

        public void Dispose() { }
    }
}
