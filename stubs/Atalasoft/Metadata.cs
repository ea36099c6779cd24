// Stands in for Atalasoft dotImage's metadata types (EXIF, IPTC, TIFF tags, JPEG markers, Photoshop resources,
// COM text, XMP), written from what 021_DigitalPro calls. Parsers read the values the file holds; collections
// write them back as the byte blocks JPEG and TIFF files carry.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.IO;
using System.Linq;
using System.Text;
using System.Xml;

namespace Atalasoft.Imaging.Metadata
{
    public enum TiffTagDataType { Byte = 1, ASCII = 2, UInt16 = 3, Long = 4, Rational = 5, Undefined = 7 }

    public enum TiffTagID { Software = 305, XmlPacket = 700, IptcData = 33723, ExifIfd = 34665, GpsIfd = 34853 }

    public enum ExifTagID
    {
        ImageDescription = 270, Orientation = 274, XResolution = 282, YResolution = 283, ExifImageWidth = 40962, ExifImageHeight = 40963
    }

    public enum ExifTagIfd { IfdZero = 0, Standard = 0, Exif = 1, Thumbnail = 2, Gps = 3 }

    public enum JpegMarkerTypes { App0 = 0xE0, App1 = 0xE1, App2 = 0xE2, App13 = 0xED, Xmp = 0x1E1, Com = 0xFE }

    public struct Rational
    {
        public Rational(int numerator, int denominator) { Numerator = numerator; Denominator = denominator; }
        public int Numerator { get; set; }
        public int Denominator { get; set; }
        public override string ToString() => Numerator + "/" + Denominator;
    }

    public class TiffTag
    {
        public TiffTag(int id, object data, TiffTagDataType type) { ID = id; Data = data; Type = type; }
        public TiffTag(TiffTagID id, object data, TiffTagDataType type) : this((int)id, data, type) { }
        public TiffTag(TiffTagID id, object data) : this((int)id, data, data is string ? TiffTagDataType.ASCII : TiffTagDataType.Byte) { }
        public int ID { get; set; }
        public object Data { get; set; }
        public TiffTagDataType Type { get; set; }
        public override string ToString() => Data is byte[] b ? b.Length + " bytes" : Convert.ToString(Data);
    }

    public class TiffTagCollection : Collection<TiffTag>
    {
        public TiffTag LookupTag(TiffTagID id) => LookupTag((int)id);
        public TiffTag LookupTag(int id) => this.FirstOrDefault(t => t.ID == id);
    }

    public class ExifTag : TiffTag
    {
        public ExifTag(int id, ExifTagIfd ifd, object data, TiffTagDataType type) : base(id, data, type) { Ifd = ifd; }
        public ExifTag(ExifTagID id, ExifTagIfd ifd, object data, TiffTagDataType type) : this((int)id, ifd, data, type) { }
        public ExifTagIfd Ifd { get; set; }
    }

    public class ExifCollection : Collection<ExifTag>
    {
        public ExifTag LookupTag(ExifTagID id, ExifTagIfd ifd) => this.FirstOrDefault(t => t.ID == (int)id && t.Ifd == ifd);

        /// <summary>The embedded thumbnail (JPEG data of IFD1), or Nothing.</summary>
        public Stream ThumbnailStream { get; internal set; }

        /// <summary>The APP1 block: "Exif\0\0" and a TIFF structure with IFD0, the Exif IFD, GPS IFD and IFD1.</summary>
        public byte[] ToByteArray()
        {
            var head = Encoding.ASCII.GetBytes("Exif\0\0");
            var tiff = Ifd.Write(Items.Where(t => t.Ifd == ExifTagIfd.IfdZero),
                Items.Where(t => t.Ifd == ExifTagIfd.Exif), Items.Where(t => t.Ifd == ExifTagIfd.Gps), Items.Where(t => t.Ifd == ExifTagIfd.Thumbnail));
            return head.Concat(tiff).ToArray();
        }
    }

    public class ExifParser
    {
        public ExifCollection ParseFromImage(string fileName) => ParseFromImage(fileName, 0);
        public ExifCollection ParseFromImage(string fileName, int frame)
        {
            using (var fs = File.OpenRead(fileName)) return ParseFromImage(fs);
        }

        /// <summary>Reads the APP1 Exif block of a JPEG, or the directories of a TIFF; Nothing when there is none.</summary>
        public ExifCollection ParseFromImage(Stream stream)
        {
            var all = ReadAll(stream);
            byte[] tiff = null;
            if (JpegMarkerCollection.IsJpeg(all))
            {
                var m = JpegMarkerCollection.Read(all).FirstOrDefault(x => x.Type == JpegMarkerTypes.App1 && StartsWith(x.Data, "Exif\0\0"));
                if (m != null) tiff = m.Data.Skip(6).ToArray();
            }
            else if (Ifd.IsTiff(all)) tiff = all;
            if (tiff == null) return null;
            var c = new ExifCollection();
            var dirs = Ifd.ReadChain(tiff, Ifd.FirstOffset(tiff));
            for (int i = 0; i < dirs.Count && i < 2; i++)
                foreach (var t in dirs[i])
                {
                    var ifd = i == 0 ? ExifTagIfd.IfdZero : ExifTagIfd.Thumbnail;
                    if (t.ID == (int)TiffTagID.ExifIfd || t.ID == (int)TiffTagID.GpsIfd)
                        foreach (var s in Ifd.Read(tiff, (int)Convert.ToUInt32(t.Data), out _))
                            c.Add(new ExifTag(s.ID, t.ID == (int)TiffTagID.ExifIfd ? ExifTagIfd.Exif : ExifTagIfd.Gps, s.Data, s.Type));
                    else c.Add(new ExifTag(t.ID, ifd, t.Data, t.Type));
                }
            var off = c.LookupTag((ExifTagID)513, ExifTagIfd.Thumbnail);
            var len = c.LookupTag((ExifTagID)514, ExifTagIfd.Thumbnail);
            if (off != null && len != null)
                c.ThumbnailStream = new MemoryStream(tiff, (int)Convert.ToUInt32(off.Data), (int)Convert.ToUInt32(len.Data));
            return c;
        }

        internal static byte[] ReadAll(Stream s) { var ms = new MemoryStream(); s.CopyTo(ms); return ms.ToArray(); }
        internal static bool StartsWith(byte[] d, string text) => d.Length >= text.Length && Encoding.ASCII.GetString(d, 0, text.Length) == text;
    }

    public class IptcTag
    {
        public IptcTag(int record, int dataSet, int index, object data) { Record = record; ID = dataSet; Data = data; }
        public int Record { get; set; }
        public int ID { get; set; }
        public object Data { get; set; }
        public override string ToString() => Convert.ToString(Data);
    }

    public class IptcCollection : Collection<IptcTag>
    {
        /// <summary>The index-th tag (0 based) of the data set id.</summary>
        public IptcTag LookupTag(int id, int index) => this.Where(t => t.ID == id).Skip(index).FirstOrDefault();

        /// <summary>The IPTC-IIM block: 0x1C, record, data set, big-endian length, data.</summary>
        public byte[] CreateIptcDataBlock()
        {
            var ms = new MemoryStream();
            foreach (var t in this)
            {
                var d = t.Data as byte[] ?? Encoding.UTF8.GetBytes(Convert.ToString(t.Data));
                ms.WriteByte(0x1C); ms.WriteByte((byte)t.Record); ms.WriteByte((byte)t.ID);
                ms.WriteByte((byte)(d.Length >> 8)); ms.WriteByte((byte)d.Length);
                ms.Write(d, 0, d.Length);
            }
            return ms.ToArray();
        }
    }

    public class IptcParser
    {
        /// <summary>IPTC of a JPEG's Photoshop resource 1028; Nothing when the file has none.</summary>
        public IptcCollection ParseFromImage(string fileName)
        {
            var r = new PhotoshopResourceParser().ParseFromImage(fileName)?.FirstOrDefault(p => p.ID == 1028);
            return r == null ? null : ParseFromByteArray(r.Data);
        }

        public IptcCollection ParseFromByteArray(byte[] data)
        {
            var c = new IptcCollection();
            int i = 0;
            while (i + 5 <= data.Length && data[i] == 0x1C)
            {
                int rec = data[i + 1], id = data[i + 2], len = (data[i + 3] << 8) | data[i + 4];
                i += 5;
                if (i + len > data.Length) break;
                var text = Encoding.UTF8.GetString(data, i, len);
                c.Add(new IptcTag(rec, id, c.Count(t => t.ID == id), text));
                i += len;
            }
            return c;
        }
    }

    public class PhotoshopResource
    {
        public PhotoshopResource(int id, byte[] data, string name) { ID = id; Data = data; }
        public int ID { get; set; }
        public byte[] Data { get; set; }
    }

    public class PhotoshopResourceCollection : Collection<PhotoshopResource>
    {
        public PhotoshopResource LookupResource(int id)
        {
            foreach (var r in this) if (r.ID == id) return r;
            return null;
        }

        /// <summary>8BIM image resource blocks, as an APP13 segment holds them after "Photoshop 3.0\0".</summary>
        public byte[] ToByteArray()
        {
            var ms = new MemoryStream();
            foreach (var r in this)
            {
                ms.Write(Encoding.ASCII.GetBytes("8BIM"), 0, 4);
                ms.WriteByte((byte)(r.ID >> 8)); ms.WriteByte((byte)r.ID);
                ms.WriteByte(0); ms.WriteByte(0); // empty Pascal name, padded to even
                int n = r.Data.Length;
                ms.Write(new[] { (byte)(n >> 24), (byte)(n >> 16), (byte)(n >> 8), (byte)n }, 0, 4);
                ms.Write(r.Data, 0, n);
                if (n % 2 == 1) ms.WriteByte(0);
            }
            return ms.ToArray();
        }
    }

    public class PhotoshopResourceParser
    {
        public PhotoshopResourceCollection ParseFromImage(string fileName)
        {
            var all = File.ReadAllBytes(fileName);
            if (!JpegMarkerCollection.IsJpeg(all)) return null;
            var m = JpegMarkerCollection.Read(all).FirstOrDefault(x => x.Type == JpegMarkerTypes.App13 && ExifParser.StartsWith(x.Data, "Photoshop 3.0\0"));
            return m == null ? null : Parse(m.Data, 14);
        }

        internal static PhotoshopResourceCollection Parse(byte[] d, int i)
        {
            var c = new PhotoshopResourceCollection();
            while (i + 12 <= d.Length && ExifParser.StartsWith(d.Skip(i).Take(4).ToArray(), "8BIM"))
            {
                int id = (d[i + 4] << 8) | d[i + 5];
                int nameLen = d[i + 6];
                string name = Encoding.ASCII.GetString(d, i + 7, nameLen);
                i += 6 + ((nameLen + 2) & ~1);
                int size = (d[i] << 24) | (d[i + 1] << 16) | (d[i + 2] << 8) | d[i + 3];
                i += 4;
                if (i + size > d.Length) break;
                c.Add(new PhotoshopResource(id, d.Skip(i).Take(size).ToArray(), name));
                i += (size + 1) & ~1;
            }
            return c;
        }
    }

    public class JpegMarker
    {
        public JpegMarker(JpegMarkerTypes type, byte[] data) { Type = type; Data = data; }
        public JpegMarkerTypes Type { get; set; }
        public byte[] Data { get; set; }
    }

    /// <summary>The APPn and COM segments of a JPEG file, in file order.</summary>
    public class JpegMarkerCollection : Collection<JpegMarker>
    {
        public JpegMarkerCollection() { }
        public JpegMarkerCollection(string fileName) { foreach (var m in Read(File.ReadAllBytes(fileName))) Add(m); }

        internal static bool IsJpeg(byte[] d) => d.Length > 3 && d[0] == 0xFF && d[1] == 0xD8;

        internal static List<JpegMarker> Read(byte[] d) => Segments(d, out _);

        /// <summary>Reads segments up to the first one that is no APPn/COM; end gives where that one starts.</summary>
        internal static List<JpegMarker> Segments(byte[] d, out int end)
        {
            var list = new List<JpegMarker>();
            int i = 2;
            while (i + 4 <= d.Length && d[i] == 0xFF)
            {
                int code = d[i + 1], len = (d[i + 2] << 8) | d[i + 3];
                if (!(code >= 0xE0 && code <= 0xEF) && code != 0xFE) break;
                list.Add(new JpegMarker((JpegMarkerTypes)code, d.Skip(i + 4).Take(len - 2).ToArray()));
                i += 2 + len;
            }
            end = i;
            return list;
        }

        internal static void WriteSegment(Stream s, int code, byte[] data)
        {
            int len = data.Length + 2;
            s.Write(new byte[] { 0xFF, (byte)code, (byte)(len >> 8), (byte)len }, 0, 4);
            s.Write(data, 0, data.Length);
        }
    }

    public class ComTextCollection : Collection<string> { }

    public class ComTextParser
    {
        public ComTextCollection ParseFromImage(string fileName)
        {
            var c = new ComTextCollection();
            var all = File.ReadAllBytes(fileName);
            if (JpegMarkerCollection.IsJpeg(all))
                foreach (var m in JpegMarkerCollection.Read(all).Where(x => x.Type == JpegMarkerTypes.Com)) c.Add(Encoding.UTF8.GetString(m.Data));
            return c;
        }
    }

    public class XmpParser
    {
        internal const string Header = "http://ns.adobe.com/xap/1.0/\0";

        /// <summary>The XMP packet of a JPEG's APP1 segment or of a TIFF's tag 700; Nothing when there is none.</summary>
        public XmlDocument ParseFromImage(string fileName)
        {
            var packet = BytesFromImage(fileName);
            if (packet == null) return null;
            var doc = new XmlDocument();
            doc.LoadXml(Encoding.UTF8.GetString(packet).Trim('\0', ' ', '\r', '\n', '\uFEFF'));
            return doc;
        }

        public byte[] BytesFromImage(string fileName)
        {
            var all = File.ReadAllBytes(fileName);
            byte[] packet = null;
            if (JpegMarkerCollection.IsJpeg(all))
                packet = JpegMarkerCollection.Read(all).Where(x => x.Type == JpegMarkerTypes.App1 && ExifParser.StartsWith(x.Data, Header))
                    .Select(x => x.Data.Skip(Header.Length).ToArray()).FirstOrDefault();
            else if (Ifd.IsTiff(all))
                packet = Ifd.Read(all, Ifd.FirstOffset(all), out _).FirstOrDefault(t => t.ID == (int)TiffTagID.XmlPacket)?.Data as byte[];
            return packet;
        }
    }

    /// <summary>Reads and writes TIFF image file directories (used for TIFF files and for EXIF blocks).</summary>
    internal static class Ifd
    {
        static readonly int[] Sizes = { 0, 1, 1, 2, 4, 8, 1, 1, 2, 4, 8, 4, 8 };

        internal static bool IsTiff(byte[] d) => d.Length > 8 && ((d[0] == 'I' && d[1] == 'I' && d[2] == 42) || (d[0] == 'M' && d[1] == 'M' && d[3] == 42));

        static bool Big(byte[] d) => d[0] == 'M';
        static int U16(byte[] d, int i) => Big(d) ? (d[i] << 8) | d[i + 1] : d[i] | (d[i + 1] << 8);
        static uint U32(byte[] d, int i) => Big(d) ? (uint)((d[i] << 24) | (d[i + 1] << 16) | (d[i + 2] << 8) | d[i + 3]) : (uint)(d[i] | (d[i + 1] << 8) | (d[i + 2] << 16) | (d[i + 3] << 24));

        internal static int FirstOffset(byte[] d) => (int)U32(d, 4);

        internal static List<List<TiffTag>> ReadChain(byte[] d, int offset)
        {
            var list = new List<List<TiffTag>>();
            while (offset > 0 && offset < d.Length && list.Count < 16) { list.Add(Read(d, offset, out offset)); }
            return list;
        }

        internal static List<TiffTag> Read(byte[] d, int offset, out int next)
        {
            var tags = new List<TiffTag>();
            int n = U16(d, offset);
            for (int k = 0; k < n; k++)
            {
                int e = offset + 2 + 12 * k;
                int id = U16(d, e), type = U16(d, e + 2);
                int count = (int)U32(d, e + 4);
                if (type < 1 || type > 12) continue;
                int size = Sizes[type] * count;
                int at = size <= 4 ? e + 8 : (int)U32(d, e + 8);
                if (at < 0 || at + size > d.Length) continue;
                tags.Add(new TiffTag(id, Value(d, at, type, count), (TiffTagDataType)type));
            }
            int end = offset + 2 + 12 * n;
            next = end + 4 <= d.Length ? (int)U32(d, end) : 0;
            return tags;
        }

        static object Value(byte[] d, int at, int type, int count)
        {
            switch (type)
            {
                case 2: return Encoding.ASCII.GetString(d, at, count).TrimEnd('\0');
                case 1: case 6: case 7: return d.Skip(at).Take(count).ToArray();
            }
            var items = new object[count];
            for (int k = 0; k < count; k++)
            {
                int p = at + k * Sizes[type];
                switch (type)
                {
                    case 3: items[k] = (ushort)U16(d, p); break;
                    case 8: items[k] = (short)U16(d, p); break;
                    case 4: items[k] = U32(d, p); break;
                    case 9: items[k] = (int)U32(d, p); break;
                    case 5: case 10: items[k] = new Rational((int)U32(d, p), (int)U32(d, p + 4)); break;
                    case 11: items[k] = BitConverter.ToSingle(BitConverter.GetBytes(U32(d, p)), 0); break;
                    default: items[k] = BitConverter.Int64BitsToDouble(((long)U32(d, Big(d) ? p : p + 4) << 32) | U32(d, Big(d) ? p + 4 : p)); break;
                }
            }
            if (count == 1) return items[0];
            var arr = Array.CreateInstance(items[0].GetType(), count);
            Array.Copy(items, arr, count);
            return arr;
        }

        static byte[] Bytes(TiffTag t, out int count)
        {
            var type = (int)t.Type;
            if (t.Data is string s) { var b = Encoding.ASCII.GetBytes(s + "\0"); count = b.Length; return b; }
            if (t.Data is byte[] raw) { count = type == 1 || type == 2 || type == 6 || type == 7 ? raw.Length : raw.Length / Math.Max(1, Sizes[type]); return raw; }
            var vals = t.Data is Array a ? a.Cast<object>().ToArray() : new[] { t.Data };
            count = vals.Length;
            var ms = new MemoryStream();
            foreach (var v in vals)
            {
                switch (type)
                {
                    case 3: case 8: ms.Write(BitConverter.GetBytes((ushort)Convert.ToInt32(v)), 0, 2); break;
                    case 5: case 10:
                        var r = v is Rational q ? q : new Rational(Convert.ToInt32(v), 1);
                        ms.Write(BitConverter.GetBytes(r.Numerator), 0, 4); ms.Write(BitConverter.GetBytes(r.Denominator), 0, 4); break;
                    case 11: ms.Write(BitConverter.GetBytes(Convert.ToSingle(v)), 0, 4); break;
                    case 12: ms.Write(BitConverter.GetBytes(Convert.ToDouble(v)), 0, 8); break;
                    case 1: case 6: case 7: ms.WriteByte(Convert.ToByte(v)); break;
                    default: ms.Write(BitConverter.GetBytes(Convert.ToUInt32(v)), 0, 4); break;
                }
            }
            return ms.ToArray();
        }

        /// <summary>Little-endian TIFF structure: IFD0 (with pointers to the Exif and GPS IFDs) chained to IFD1.</summary>
        internal static byte[] Write(IEnumerable<TiffTag> ifd0, IEnumerable<TiffTag> exif, IEnumerable<TiffTag> gps, IEnumerable<TiffTag> ifd1)
        {
            var ms = new MemoryStream();
            ms.Write(new byte[] { (byte)'I', (byte)'I', 42, 0, 8, 0, 0, 0 }, 0, 8);
            WriteDirs(ms, ifd0.ToList(), exif.ToList(), gps.ToList(), ifd1.ToList());
            return ms.ToArray();
        }

        /// <summary>Writes IFD0 (pointing to the Exif and GPS directories) and IFD1; returns where IFD0's next-IFD offset sits.</summary>
        internal static long WriteDirs(MemoryStream ms, List<TiffTag> ifd0, List<TiffTag> exif, List<TiffTag> gps, List<TiffTag> ifd1)
        {
            ifd0 = ifd0.Where(t => t.ID != (int)TiffTagID.ExifIfd && t.ID != (int)TiffTagID.GpsIfd).ToList();
            if (exif.Count > 0) ifd0.Add(new TiffTag((int)TiffTagID.ExifIfd, 0u, TiffTagDataType.Long));
            if (gps.Count > 0) ifd0.Add(new TiffTag((int)TiffTagID.GpsIfd, 0u, TiffTagDataType.Long));
            long next0 = WriteOne(ms, ifd0, out var entries);
            if (exif.Count > 0) { Put(ms, entries[(int)TiffTagID.ExifIfd] + 8, (uint)Align(ms)); WriteOne(ms, exif, out _); }
            if (gps.Count > 0) { Put(ms, entries[(int)TiffTagID.GpsIfd] + 8, (uint)Align(ms)); WriteOne(ms, gps, out _); }
            if (ifd1.Count > 0) { Put(ms, next0, (uint)Align(ms)); WriteOne(ms, ifd1, out _); }
            return next0;
        }

        static long Align(MemoryStream ms)
        {
            if (ms.Position % 2 == 1) ms.WriteByte(0);
            return ms.Position;
        }

        static void Put(MemoryStream ms, long at, uint value)
        {
            var keep = ms.Position; ms.Position = at; ms.Write(BitConverter.GetBytes(value), 0, 4); ms.Position = keep;
        }

        /// <summary>Writes one directory at the current position; entries gives where each tag's entry sits.</summary>
        static long WriteOne(MemoryStream ms, List<TiffTag> tags, out Dictionary<int, long> entries)
        {
            tags = tags.OrderBy(t => t.ID).ToList();
            long start = Align(ms);
            ms.Position = start + 2 + 12 * tags.Count + 4;
            var blobs = new List<(TiffTag t, byte[] b, int count, long at)>();
            foreach (var t in tags)
            {
                var b = Bytes(t, out int c);
                long at = -1;
                if (b.Length > 4) { at = Align(ms); ms.Write(b, 0, b.Length); }
                blobs.Add((t, b, c, at));
            }
            long end = ms.Position;
            ms.Position = start;
            ms.Write(BitConverter.GetBytes((ushort)tags.Count), 0, 2);
            entries = new Dictionary<int, long>();
            foreach (var (t, b, c, at) in blobs)
            {
                entries[t.ID] = ms.Position;
                ms.Write(BitConverter.GetBytes((ushort)t.ID), 0, 2);
                ms.Write(BitConverter.GetBytes((ushort)t.Type), 0, 2);
                ms.Write(BitConverter.GetBytes(c), 0, 4);
                var v = new byte[4];
                if (at < 0) Array.Copy(b, v, b.Length); else v = BitConverter.GetBytes((uint)at);
                ms.Write(v, 0, 4);
            }
            long nextAt = ms.Position;
            ms.Write(new byte[4], 0, 4);
            ms.Position = end;
            return nextAt;
        }
    }
}
