// Stands in for Atalasoft dotImage's core imaging types (AtalaImage, PixelFormat, Workspace, progress and
// image events), written from what 021_DigitalPro and 014_AtalasoftImagingCodecIppJpeg call. An AtalaImage
// holds a real System.Drawing bitmap (kept as 32bpp ARGB) and the pixel format its source had.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using Atalasoft.Imaging.Codec;
using Atalasoft.Imaging.ColorManagement;
using Atalasoft.Imaging.ImageProcessing;
using GdiFormat = System.Drawing.Imaging.PixelFormat;

namespace Atalasoft.Imaging
{
    public enum PixelFormat
    {
        Undefined, Pixel1bppIndexed, Pixel4bppIndexed, Pixel8bppIndexed, Pixel8bppGrayscale, Pixel16bppGrayscale,
        Pixel16bppGrayscaleAlpha, Pixel24bppBgr, Pixel32bppBgr, Pixel32bppBgra, Pixel32bppCmyk, Cmyk32 = Pixel32bppCmyk, Rgb24bpp = Pixel24bppBgr, Pixel48bppBgr, Pixel64bppBgra
    }

    public delegate void ProgressEventHandler(object sender, ProgressEventArgs e);

    public class ProgressEventArgs : EventArgs
    {
        public ProgressEventArgs(object tag, int progress, string message) { }
    }

    public class ImageEventArgs : EventArgs
    {
        public ImageEventArgs(AtalaImage image) { }
    }

    public class ImageCancelEventArgs : ImageEventArgs
    {
        public ImageCancelEventArgs(AtalaImage image) : base(image) { }
        public bool Cancel { get; set; }
    }

    public class ImageStreamEventArgs : EventArgs
    {
        public Stream Stream { get; set; }
    }

    public class ImageReadException : Exception
    {
        public ImageReadException(string message) : base(message) { }
    }

    public class AtalaFileStream : FileStream
    {
        public AtalaFileStream(string path, FileMode mode, FileAccess access) : base(path, mode, access, FileShare.ReadWrite) { }
    }

    /// <summary>
    /// Managed table of bitmap handles: the program passes bitmaps around as Int32 "HBITMAP"s, which on Mono x64
    /// do not fit an Int32 and cannot be freed through gdi32. Add gives an Int32 id for a bitmap, FromHBitmap and
    /// Get read it back, Remove frees it (the DeleteObject of the table). Shared with the thumbnail-grid stand-in.
    /// </summary>
    public static class HBitmapTable
    {
        static readonly Dictionary<int, Bitmap> table = new Dictionary<int, Bitmap>();
        static int next = 0x1000;

        public static int Add(Bitmap bitmap)
        {
            lock (table) { next++; table[next] = bitmap; return next; }
        }

        public static Bitmap Get(int handle)
        {
            lock (table) { return table.TryGetValue(handle, out var b) ? b : null; }
        }

        public static bool Remove(int handle)
        {
            Bitmap b;
            lock (table) { if (!table.TryGetValue(handle, out b)) return false; table.Remove(handle); }
            b.Dispose();
            return true;
        }
    }

    public class AtalaImage : IDisposable
    {
        internal Bitmap Bitmap;
        PixelFormat format;

        public AtalaImage() : this(1, 1, PixelFormat.Pixel24bppBgr) { }

        public AtalaImage(int width, int height, PixelFormat pixelFormat) : this(width, height, pixelFormat, Color.Black) { }

        public AtalaImage(int width, int height, PixelFormat pixelFormat, Color fill)
        {
            Bitmap = new Bitmap(width, height, GdiFormat.Format32bppArgb);
            using (var g = Graphics.FromImage(Bitmap)) g.Clear(fill);
            format = pixelFormat;
        }

        public AtalaImage(string fileName) : this(fileName, 0, null) { }

        public AtalaImage(string fileName, int frame, ProgressEventHandler progress)
        {
            using (var fs = new FileStream(fileName, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
                Take(RegisteredDecoders.Read(fs, frame, progress));
        }

        public AtalaImage(Stream stream) : this(stream, 0, null, null) { }

        public AtalaImage(Stream stream, int frame, ImageDecoder decoder, ProgressEventHandler progress)
        {
            Take(decoder == null ? RegisteredDecoders.Read(stream, frame, progress) : decoder.Read(stream, frame, progress));
        }

        /// <summary>Wraps a bitmap this image then owns; its pixel format is taken from the bitmap.</summary>
        internal AtalaImage(Image source, PixelFormat pixelFormat = PixelFormat.Undefined)
        {
            Bitmap = new Bitmap(source.Width, source.Height, GdiFormat.Format32bppArgb);
            using (var g = Graphics.FromImage(Bitmap)) g.DrawImage(source, new Rectangle(0, 0, source.Width, source.Height));
            format = pixelFormat != PixelFormat.Undefined ? pixelFormat : FromGdi(source.PixelFormat);
        }

        void Take(AtalaImage other)
        {
            Bitmap = other.Bitmap; format = other.format; ColorProfile = other.ColorProfile;
            other.Bitmap = null;
        }

        internal static PixelFormat FromGdi(GdiFormat f)
        {
            switch (f)
            {
                case GdiFormat.Format1bppIndexed: return PixelFormat.Pixel1bppIndexed;
                case GdiFormat.Format4bppIndexed: return PixelFormat.Pixel4bppIndexed;
                case GdiFormat.Format8bppIndexed: return PixelFormat.Pixel8bppIndexed;
                case GdiFormat.Format16bppGrayScale: return PixelFormat.Pixel16bppGrayscale;
                case GdiFormat.Format32bppRgb: return PixelFormat.Pixel32bppBgr;
                case GdiFormat.Format32bppArgb: case GdiFormat.Format32bppPArgb: return PixelFormat.Pixel32bppBgra;
                case GdiFormat.Format48bppRgb: return PixelFormat.Pixel48bppBgr;
                case GdiFormat.Format64bppArgb: case GdiFormat.Format64bppPArgb: return PixelFormat.Pixel64bppBgra;
                default: return PixelFormat.Pixel24bppBgr;
            }
        }

        public static AtalaImage FromBitmap(Image bitmap) => new AtalaImage(bitmap);

        /// <summary>Reads a handle of HBitmapTable; any other handle is taken as a GDI bitmap handle.</summary>
        public static AtalaImage FromHBitmap(IntPtr hBitmap)
        {
            var b = HBitmapTable.Get(hBitmap.ToInt32());
            if (b != null) return new AtalaImage(b);
            using (var gdi = Image.FromHbitmap(hBitmap)) return new AtalaImage(gdi);
        }

        public int Width => Bitmap.Width;
        public int Height => Bitmap.Height;
        public Size Size => Bitmap.Size;
        public PixelFormat PixelFormat => format;
        public ColorProfile ColorProfile { get; set; }
        public bool IsValid => Bitmap != null;

        public int ColorDepth
        {
            get
            {
                switch (format)
                {
                    case PixelFormat.Pixel1bppIndexed: return 1;
                    case PixelFormat.Pixel4bppIndexed: return 4;
                    case PixelFormat.Pixel8bppIndexed: case PixelFormat.Pixel8bppGrayscale: return 8;
                    case PixelFormat.Pixel16bppGrayscale: case PixelFormat.Pixel16bppGrayscaleAlpha: return 16;
                    case PixelFormat.Pixel24bppBgr: return 24;
                    case PixelFormat.Pixel48bppBgr: return 48;
                    case PixelFormat.Pixel64bppBgra: return 64;
                    default: return 32;
                }
            }
        }

        public Bitmap ToBitmap() => new Bitmap(Bitmap);

        public Graphics GetGraphics() => Graphics.FromImage(Bitmap);

        public Color GetPixelColor(int x, int y) => Bitmap.GetPixel(x, y);

        public AtalaImage Clone()
        {
            return new AtalaImage(Bitmap, format) { ColorProfile = ColorProfile };
        }

        public AtalaImage GetChangedPixelFormat(PixelFormat pixelFormat) => new ChangePixelFormatCommand(pixelFormat).Apply(this).Image;

        public void Flip(FlipDirection direction) =>
            Bitmap.RotateFlip(direction == FlipDirection.Horizontal ? RotateFlipType.RotateNoneFlipX : RotateFlipType.RotateNoneFlipY);

        public void Save(string fileName, ImageEncoder encoder, ProgressEventHandler progress)
        {
            // Readers may open the file meanwhile, as Windows lets them (021's paint thread reads the preview cache while it is
            // written); Mono refuses every reader of a write-only handle that shares reading alone. The file is made only
            // once the encoding is done, so such a reader finds no empty file.
            var encoded = new MemoryStream();
            encoder.Save(encoded, this, progress);
            using (var fs = new FileStream(fileName, FileMode.Create, FileAccess.Write, FileShare.ReadWrite)) encoded.WriteTo(fs);
        }

        public void Dispose()
        {
            Bitmap?.Dispose();
            Bitmap = null;
        }
    }

    public enum FlipDirection { Horizontal, Vertical }

    /// <summary>Holds the current image; commands replace it with their result.</summary>
    public class Workspace : IDisposable
    {
        AtalaImage image;

        public event EventHandler<ImageEventArgs> ImageChanged;
        public event EventHandler<ImageCancelEventArgs> DisposeImage;

        public bool AutoDispose { get; set; } = true;

        /// <summary>Kept for the callers; commands always run on the calling thread here.</summary>
        public bool Asynchronous { get; set; }

        public AtalaImage Image
        {
            get => image;
            set
            {
                if (image == value) return;
                var old = image;
                image = value;
                if (old != null && AutoDispose)
                {
                    var e = new ImageCancelEventArgs(old);
                    DisposeImage?.Invoke(this, e);
                    if (!e.Cancel) old.Dispose();
                }
                ImageChanged?.Invoke(this, new ImageEventArgs(value));
            }
        }

        public AtalaImage ApplyCommand(ImageCommand command)
        {
            var r = command.Apply(image);
            if (!r.IsImageSourceImage) Image = r.Image;
            else ImageChanged?.Invoke(this, new ImageEventArgs(image));
            return image;
        }

        public void Open(string fileName) => Open(fileName, 0);
        public void Open(string fileName, int frame) => Image = new AtalaImage(fileName, frame, null);

        public void Save(string fileName, ImageEncoder encoder) => image.Save(fileName, encoder, null);

        public void Dispose()
        {
            var old = image;
            image = null;
            old?.Dispose();
        }
    }
}

namespace Atalasoft.Imaging.Memory
{
    public static class PixelMemory
    {
        /// <summary>Non-zero while the image holds pixels (the program only tests it against zero).</summary>
        public static IntPtr PixelDataFromPixelMemory(AtalaImage image) =>
            new IntPtr(image != null && image.IsValid ? 1 : 0);
    }
}
