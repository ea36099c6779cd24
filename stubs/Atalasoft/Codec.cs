// Stands in for Atalasoft dotImage's codecs (decoders, encoders, RegisteredDecoders, TIFF files), written from
// what 021_DigitalPro and 014_AtalasoftImagingCodecIppJpeg call. Decoding is System.Drawing's (JPEG, TIFF, PNG,
// BMP, GIF); JPEG is written with quality and its APP markers, TIFF with its tags. RAW and PSD are pass-throughs:
// they read what System.Drawing reads (a RAW file's TIFF preview) and PsdEncoder writes a TIFF.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;
using System.Text;
using Atalasoft.Imaging.Codec.Tiff;
using Atalasoft.Imaging.Metadata;

namespace Atalasoft.Imaging.Codec
{
    public enum JpegScaleFactor { NoScaling = 1, None = 1, Full = 1, Half = 2, JpegIntegerScaleFactor2 = 2, JpegIntegerScaleFactor4 = 4, JpegIntegerScaleFactor8 = 8 }

    public enum TiffCompression { Default, Lzw, Deflate }

    public enum RawInterpolationMethods { Smooth, AdvancedInterpolation }

    public enum RawWhiteBalanceMethods { Auto }

    public class ImageInfo
    {
        public Size Size { get; set; }
        public PixelFormat PixelFormat { get; set; }
        public int FrameCount { get; set; }
    }

    /// <summary>Base of all decoders: reads any format System.Drawing reads.</summary>
    public abstract class ImageDecoder
    {
        public virtual bool IsValidFormat(Stream stream) => true;

        public AtalaImage Read(Stream stream, ProgressEventHandler progress) => Read(stream, 0, progress);

        public virtual AtalaImage Read(Stream stream, int frameIndex, ProgressEventHandler progress)
        {
            using (var img = Image.FromStream(stream, false, false))
            {
                if (frameIndex > 0) img.SelectActiveFrame(FrameDimension.Page, frameIndex);
                var a = new AtalaImage(img);
                progress?.Invoke(this, new ProgressEventArgs(null, 100, "Read"));
                return a;
            }
        }

        public virtual AtalaImage ReadScaled(Stream stream, int frameIndex, double scaleFactor, ProgressEventHandler progress)
        {
            var a = Read(stream, frameIndex, progress);
            if (scaleFactor <= 0 || scaleFactor == 1) return a;
            var size = new Size(Math.Max(1, (int)(a.Width * scaleFactor)), Math.Max(1, (int)(a.Height * scaleFactor)));
            using (a) return new ImageProcessing.ResampleCommand(size).Apply(a).Image;
        }

        public virtual AtalaImage ReadRegion(Stream stream, Rectangle region, int frameIndex, ProgressEventHandler progress)
        {
            using (var a = Read(stream, frameIndex, progress)) return new ImageProcessing.CropCommand(region).Apply(a).Image;
        }

        /// <summary>The scale to read at for the wanted one (any scale can be read here).</summary>
        public double GetBestScale(Stream stream, int frameIndex, double wanted) => wanted;

        public virtual ImageInfo GetImageInfo(Stream stream, int frameIndex)
        {
            using (var img = Image.FromStream(stream, false, false))
                return new ImageInfo
                {
                    Size = img.Size, PixelFormat = AtalaImage.FromGdi(img.PixelFormat), FrameCount = img.GetFrameCount(FrameDimension.Page)
                };
        }
    }

    public class JpegDecoder : ImageDecoder
    {
        public JpegDecoder() : this(JpegScaleFactor.NoScaling) { }
        public JpegDecoder(JpegScaleFactor scale) { ScaleFactor = scale; }
        public JpegScaleFactor ScaleFactor { get; set; }

        public override bool IsValidFormat(Stream stream)
        {
            var h = new byte[3];
            return stream.Read(h, 0, 3) == 3 && h[0] == 0xFF && h[1] == 0xD8 && h[2] == 0xFF;
        }

        public override AtalaImage Read(Stream stream, int frameIndex, ProgressEventHandler progress)
        {
            var a = base.Read(stream, frameIndex, progress);
            int d = (int)ScaleFactor;
            if (d <= 1) return a;
            using (a) return new ImageProcessing.ResampleCommand(new Size(Math.Max(1, a.Width / d), Math.Max(1, a.Height / d))).Apply(a).Image;
        }
    }

    public class TiffDecoder : ImageDecoder
    {
        public override bool IsValidFormat(Stream stream)
        {
            var h = new byte[4];
            return stream.Read(h, 0, 4) == 4 && ((h[0] == 'I' && h[1] == 'I' && h[2] == 42) || (h[0] == 'M' && h[1] == 'M' && h[3] == 42));
        }
    }

    public class PngDecoder : ImageDecoder { }
    public class BmpDecoder : ImageDecoder { }

    /// <summary>Pass-through: the first image System.Drawing finds in the file (a RAW file's TIFF preview).</summary>
    public class RawDecoder : TiffDecoder
    {
        public RawInterpolationMethods Interpolation { get; set; }
        public RawWhiteBalanceMethods WhiteBalance { get; set; }
        public bool UseCameraMatrix { get; set; }
        public bool UseGamma { get; set; }

        /// <summary>The EXIF thumbnail, else the image itself.</summary>
        public AtalaImage GetThumbnail(Stream stream)
        {
            var pos = stream.Position;
            var exif = new ExifParser().ParseFromImage(stream);
            if (exif?.ThumbnailStream != null) return new AtalaImage(exif.ThumbnailStream);
            stream.Position = pos;
            return Read(stream, 0, null);
        }
    }

    /// <summary>Pass-through: reads what System.Drawing reads of the file.</summary>
    public class PsdDecoder : ImageDecoder
    {
        public AtalaImage GetThumbnail(Stream stream) => Read(stream, 0, null);
    }

    public static class RegisteredDecoders
    {
        public static readonly List<ImageDecoder> Decoders = new List<ImageDecoder> { new JpegDecoder(), new TiffDecoder(), new PngDecoder(), new BmpDecoder() };

        /// <summary>The first decoder whose IsValidFormat accepts the stream (the stream is rewound).</summary>
        public static ImageDecoder GetDecoder(Stream stream)
        {
            var pos = stream.Position;
            foreach (var d in Decoders)
            {
                stream.Position = pos;
                bool ok = d.IsValidFormat(stream);
                stream.Position = pos;
                if (ok) return d;
            }
            return Decoders.OfType<PngDecoder>().First();
        }

        public static ImageInfo GetImageInfo(string fileName)
        {
            using (var fs = File.OpenRead(fileName)) return GetDecoder(fs).GetImageInfo(fs, 0);
        }

        internal static AtalaImage Read(Stream stream, int frame, ProgressEventHandler progress) => GetDecoder(stream).Read(stream, frame, progress);
    }

    public abstract class ImageEncoder
    {
        public virtual PixelFormat[] SupportedPixelFormats => new[] { PixelFormat.Pixel8bppGrayscale, PixelFormat.Pixel24bppBgr, PixelFormat.Pixel32bppBgra };

        public abstract void Save(Stream stream, AtalaImage image, ProgressEventHandler progress);

        internal static void SaveGdi(Stream stream, AtalaImage image, string mime, EncoderParameters ps)
        {
            var codec = ImageCodecInfo.GetImageEncoders().First(c => c.MimeType == mime);
            using (var b = image.Bitmap.Clone(new Rectangle(Point.Empty, image.Size), System.Drawing.Imaging.PixelFormat.Format24bppRgb))
                b.Save(stream, codec, ps);
        }
    }

    public class JpegEncoder : ImageEncoder
    {
        public JpegEncoder() : this(75) { }
        public JpegEncoder(int quality) { Quality = quality; }
        public int Quality { get; set; }
        public JpegMarkerCollection AppMarkers { get; set; }
        public IptcCollection IptcTags { get; set; }
        public byte[] Xmp { get; set; }
        public PhotoshopResourceCollection PhotoshopResources { get; set; }

        public override void Save(Stream stream, AtalaImage image, ProgressEventHandler progress)
        {
            var ms = new MemoryStream();
            var ps = new EncoderParameters(1);
            ps.Param[0] = new EncoderParameter(System.Drawing.Imaging.Encoder.Quality, (long)Quality);
            SaveGdi(ms, image, "image/jpeg", ps);
            WithMarkers(ms.ToArray(), stream);
            progress?.Invoke(this, new ProgressEventArgs(null, 100, "Save"));
        }

        /// <summary>Copies a JPEG file with its APP and COM segments replaced by this encoder's metadata.</summary>
        public void CopyJpegWithNewMarkers(string source, string destination)
        {
            using (var fs = new FileStream(destination, FileMode.Create)) WithMarkers(File.ReadAllBytes(source), fs);
        }

        void WithMarkers(byte[] jpeg, Stream output)
        {
            JpegMarkerCollection.Segments(jpeg, out int end);
            output.Write(jpeg, 0, 2);
            var markers = (AppMarkers ?? new JpegMarkerCollection()).ToList();
            if (Xmp != null)
            {
                markers.RemoveAll(m => m.Type == JpegMarkerTypes.App1 && ExifParser.StartsWith(m.Data, XmpParser.Header));
                markers.Add(new JpegMarker(JpegMarkerTypes.App1, Encoding.ASCII.GetBytes(XmpParser.Header).Concat(Xmp).ToArray()));
            }
            var ps = PhotoshopResources;
            if (IptcTags != null)
            {
                var block = IptcTags.CreateIptcDataBlock();
                var list = (ps ?? new PhotoshopResourceCollection()).Where(r => r.ID != 1028).ToList();
                ps = new PhotoshopResourceCollection();
                foreach (var r in list) ps.Add(r);
                ps.Add(new PhotoshopResource(1028, block, ""));
            }
            if (ps != null)
            {
                markers.RemoveAll(m => m.Type == JpegMarkerTypes.App13);
                markers.Add(new JpegMarker(JpegMarkerTypes.App13, Encoding.ASCII.GetBytes("Photoshop 3.0\0").Concat(ps.ToByteArray()).ToArray()));
            }
            if (markers.Count == 0) { output.Write(jpeg, 2, jpeg.Length - 2); return; }
            foreach (var m in markers.OrderBy(m => m.Type == JpegMarkerTypes.App0 ? 0 : 1))
                JpegMarkerCollection.WriteSegment(output, (int)m.Type & 0xFF, m.Data);
            output.Write(jpeg, end, jpeg.Length - end);
        }
    }

    /// <summary>Writes an RGB TIFF (Deflate-compressed when asked, else uncompressed) with IPTC, XMP and resource tags.</summary>
    public class TiffEncoder : ImageEncoder
    {
        public TiffEncoder() : this(TiffCompression.Default) { }
        public TiffEncoder(TiffCompression compression) { Compression = compression; }
        public TiffCompression Compression { get; set; }
        public bool SaveRichTiffIptc { get; set; }
        public IptcCollection IptcTags { get; set; }
        public byte[] Xmp { get; set; }
        public PhotoshopResourceCollection PhotoshopResources { get; set; }

        public override void Save(Stream stream, AtalaImage image, ProgressEventHandler progress)
        {
            var dir = new TiffDirectory(image, Compression);
            if (IptcTags != null) dir.Tags.Add(new TiffTag(TiffTagID.IptcData, IptcTags.CreateIptcDataBlock(), TiffTagDataType.Undefined));
            if (Xmp != null) dir.Tags.Add(new TiffTag(TiffTagID.XmlPacket, Xmp, TiffTagDataType.Byte));
            if (PhotoshopResources != null) dir.Tags.Add(new TiffTag(34377, PhotoshopResources.ToByteArray(), TiffTagDataType.Byte));
            var f = new TiffFile();
            f.Images.Add(dir);
            f.Save(stream);
        }
    }

    /// <summary>Pass-through: writes the image as a TIFF (no Photoshop layers).</summary>
    public class PsdEncoder : TiffEncoder { }

    public class PngEncoder : ImageEncoder
    {
        public override void Save(Stream stream, AtalaImage image, ProgressEventHandler progress) => image.Bitmap.Save(stream, ImageFormat.Png);
    }

    public class BmpEncoder : ImageEncoder
    {
        public override void Save(Stream stream, AtalaImage image, ProgressEventHandler progress) => SaveGdi(stream, image, "image/bmp", null);
    }

    /// <summary>Uncompressed 32-bit Targa.</summary>
    public class TgaEncoder : ImageEncoder
    {
        public override void Save(Stream stream, AtalaImage image, ProgressEventHandler progress)
        {
            var h = new byte[18];
            h[2] = 2; h[12] = (byte)image.Width; h[13] = (byte)(image.Width >> 8); h[14] = (byte)image.Height; h[15] = (byte)(image.Height >> 8);
            h[16] = 32; h[17] = 0x28; // 8 alpha bits, top-left origin
            stream.Write(h, 0, 18);
            var px = ImageProcessing.Pixels.Get(image.Bitmap);
            var bytes = new byte[px.Length * 4];
            Buffer.BlockCopy(px, 0, bytes, 0, bytes.Length);
            stream.Write(bytes, 0, bytes.Length);
        }
    }
}

namespace Atalasoft.Imaging.Codec.Tiff
{
    /// <summary>One image of a TIFF file with its tags.</summary>
    public class TiffDirectory : IDisposable
    {
        // A new directory names its writer in a Software tag, as the program expects (it renames it).
        public TiffDirectory(AtalaImage image, TiffCompression compression)
        {
            Image = image; Compression = compression;
            Tags.Add(new TiffTag(TiffTagID.Software, "Atalasoft dotImage", TiffTagDataType.ASCII));
        }
        internal TiffDirectory() { }
        public AtalaImage Image { get; set; }
        public TiffCompression Compression { get; set; }
        public TiffTagCollection Tags { get; } = new TiffTagCollection();
        public ExifCollection ExifTags { get; set; }
        public void Dispose() { }

        internal byte[] source;
        internal int frame;

        internal AtalaImage Load() => new TiffDecoder().Read(new MemoryStream(source), frame, null);
    }

    public class TiffFile
    {
        static readonly int[] ImageTags = { 254, 256, 257, 258, 259, 262, 273, 277, 278, 279, 284, 34665 };

        public List<TiffDirectory> Images { get; } = new List<TiffDirectory>();

        /// <summary>Reads every directory's tags; a directory's image is decoded when the file is saved again.</summary>
        public void Read(Stream stream)
        {
            var data = ExifParser.ReadAll(stream);
            var dirs = Ifd.ReadChain(data, Ifd.FirstOffset(data));
            for (int i = 0; i < dirs.Count; i++)
            {
                var d = new TiffDirectory { source = data, frame = i };
                foreach (var t in dirs[i].Where(t => !ImageTags.Contains(t.ID))) d.Tags.Add(t);
                var exif = i == 0 ? new ExifParser().ParseFromImage(new MemoryStream(data)) : null;
                if (exif != null && exif.Any(t => t.Ifd == ExifTagIfd.Exif))
                {
                    d.ExifTags = new ExifCollection();
                    foreach (var t in exif.Where(t => t.Ifd == ExifTagIfd.Exif)) d.ExifTags.Add(t);
                }
                Images.Add(d);
            }
        }

        /// <summary>Writes each image as one 8-bit RGB strip (zlib Deflate for TiffCompression.Deflate, else uncompressed)
        /// with its tags and Exif directory.</summary>
        public void Save(Stream stream)
        {
            var ms = new MemoryStream();
            ms.Write(new byte[] { (byte)'I', (byte)'I', 42, 0, 0, 0, 0, 0 }, 0, 8);
            long link = 4;
            foreach (var d in Images)
            {
                var img = d.Image ?? d.Load();
                var px = ImageProcessing.Pixels.Get(img.Bitmap);
                var rgb = new byte[px.Length * 3];
                for (int k = 0; k < px.Length; k++) { rgb[3 * k] = (byte)(px[k] >> 16); rgb[3 * k + 1] = (byte)(px[k] >> 8); rgb[3 * k + 2] = (byte)px[k]; }
                bool deflate = d.Compression == TiffCompression.Deflate;
                var strip = deflate ? Zlib(rgb) : rgb;
                if (ms.Position % 2 == 1) ms.WriteByte(0);
                uint stripAt = (uint)ms.Position;
                ms.Write(strip, 0, strip.Length);
                var tags = d.Tags.Where(t => !ImageTags.Contains(t.ID)).ToList();
                tags.Add(new TiffTag(256, (uint)img.Width, TiffTagDataType.Long));
                tags.Add(new TiffTag(257, (uint)img.Height, TiffTagDataType.Long));
                tags.Add(new TiffTag(258, new ushort[] { 8, 8, 8 }, TiffTagDataType.UInt16));
                tags.Add(new TiffTag(259, (ushort)(deflate ? 8 : 1), TiffTagDataType.UInt16));
                tags.Add(new TiffTag(262, (ushort)2, TiffTagDataType.UInt16));
                tags.Add(new TiffTag(273, stripAt, TiffTagDataType.Long));
                tags.Add(new TiffTag(277, (ushort)3, TiffTagDataType.UInt16));
                tags.Add(new TiffTag(278, (uint)img.Height, TiffTagDataType.Long));
                tags.Add(new TiffTag(279, (uint)strip.Length, TiffTagDataType.Long));
                if (ms.Position % 2 == 1) ms.WriteByte(0);
                var here = ms.Position;
                ms.Position = link; ms.Write(BitConverter.GetBytes((uint)here), 0, 4); ms.Position = here;
                // The Exif tags go to their directories: IFD0's (Make, Model...) beside the image's own tags, unless these hold them.
                var exif = d.ExifTags?.Cast<ExifTag>().ToList() ?? new List<ExifTag>();
                tags.AddRange(exif.Where(t => t.Ifd == ExifTagIfd.Standard && !ImageTags.Contains(t.ID) && tags.All(x => x.ID != t.ID)));
                link = Ifd.WriteDirs(ms, tags, exif.Where(t => t.Ifd == ExifTagIfd.Exif).Cast<TiffTag>().ToList(), exif.Where(t => t.Ifd == ExifTagIfd.Gps).Cast<TiffTag>().ToList(), new List<TiffTag>());
                if (d.Image == null) img.Dispose();
            }
            ms.Position = 0;
            ms.CopyTo(stream);
        }

        // The zlib stream TIFF's Deflate compression holds: header, Deflate data, Adler-32 of the data.
        static byte[] Zlib(byte[] data)
        {
            var ms = new MemoryStream();
            ms.WriteByte(0x78); ms.WriteByte(0x9C);
            using (var z = new System.IO.Compression.DeflateStream(ms, System.IO.Compression.CompressionLevel.Optimal, true)) z.Write(data, 0, data.Length);
            uint a = 1, b = 0;
            foreach (var x in data) { a = (a + x) % 65521; b = (b + a) % 65521; }
            ms.Write(new[] { (byte)(b >> 8), (byte)b, (byte)(a >> 8), (byte)a }, 0, 4);
            return ms.ToArray();
        }
    }
}
