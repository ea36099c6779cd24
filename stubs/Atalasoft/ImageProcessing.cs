// Stands in for Atalasoft dotImage's image-processing commands, written from what 021_DigitalPro calls. Each
// command returns a new image with the pixels changed (resample, rotate, flip, crop, overlay, canvas, alpha,
// look-up tables, channels, saturation, gamma, sharpening, drop shadow) using System.Drawing; the lossless JPEG turn
// runs jpegtran.
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.Runtime.InteropServices;
using Atalasoft.Imaging.ColorManagement;
using GdiFormat = System.Drawing.Imaging.PixelFormat;

namespace Atalasoft.Imaging.ImageProcessing
{
    public enum ResampleMethod { Default, NearestNeighbor, BiCubic, Hamming, Lanczos3, LanczosFilter = Lanczos3 }

    public enum InterpolationMode { Default, Bicubic }

    public enum JpegTransformType { None, Rotate90CW, Rotate90CCW, Rotate180, FlipHorizontal, FlipVertical }

    public class ImageResults
    {
        public ImageResults(AtalaImage image, bool isImageSourceImage) { Image = image; IsImageSourceImage = isImageSourceImage; }
        public AtalaImage Image { get; }
        public bool IsImageSourceImage { get; }
    }

    /// <summary>Base of the commands: Apply gives a new image made by Run from the source.</summary>
    public abstract class ImageCommand
    {
        /// <summary>When set, Apply puts the result into the source image and returns that.</summary>
        public bool InPlaceProcessing { get; set; }

        public ImageResults Apply(AtalaImage image)
        {
            var b = Run(image.Bitmap);
            if (InPlaceProcessing)
            {
                image.Bitmap.Dispose();
                image.Bitmap = b;
                return new ImageResults(image, true);
            }
            var r = new AtalaImage(b, Format(image)) { ColorProfile = image.ColorProfile };
            b.Dispose();
            return new ImageResults(r, false);
        }

        protected virtual PixelFormat Format(AtalaImage source) => source.PixelFormat;

        protected abstract Bitmap Run(Bitmap source);

        internal static Bitmap Draw(Size size, Color fill, Action<Graphics> draw)
        {
            var b = new Bitmap(Math.Max(1, size.Width), Math.Max(1, size.Height), GdiFormat.Format32bppArgb);
            using (var g = Graphics.FromImage(b))
            {
                g.Clear(fill);
                g.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic;
                g.PixelOffsetMode = PixelOffsetMode.HighQuality;
                draw(g);
            }
            return b;
        }
    }

    /// <summary>Per-pixel access to a 32bpp ARGB bitmap.</summary>
    internal static class Pixels
    {
        internal static int[] Get(Bitmap b)
        {
            var d = b.LockBits(new Rectangle(Point.Empty, b.Size), ImageLockMode.ReadOnly, GdiFormat.Format32bppArgb);
            var px = new int[b.Width * b.Height];
            for (int y = 0; y < b.Height; y++) Marshal.Copy(d.Scan0 + y * d.Stride, px, y * b.Width, b.Width);
            b.UnlockBits(d);
            return px;
        }

        internal static Bitmap Make(int[] px, int w, int h)
        {
            var b = new Bitmap(w, h, GdiFormat.Format32bppArgb);
            var d = b.LockBits(new Rectangle(0, 0, w, h), ImageLockMode.WriteOnly, GdiFormat.Format32bppArgb);
            for (int y = 0; y < h; y++) Marshal.Copy(px, y * w, d.Scan0 + y * d.Stride, w);
            b.UnlockBits(d);
            return b;
        }

        /// <summary>Applies f to every (a, r, g, b).</summary>
        internal static Bitmap Map(Bitmap s, Func<int, int, int, int, int> f)
        {
            var px = Get(s);
            for (int k = 0; k < px.Length; k++) { int p = px[k]; px[k] = f((p >> 24) & 255, (p >> 16) & 255, (p >> 8) & 255, p & 255); }
            return Make(px, s.Width, s.Height);
        }

        internal static int Pack(int a, double r, double g, double b) => (a << 24) | (Clamp(r) << 16) | (Clamp(g) << 8) | Clamp(b);
        internal static int Clamp(double v) => v < 0 ? 0 : v > 255 ? 255 : (int)v;
    }

    public class ResampleCommand : ImageCommand
    {
        public ResampleCommand(Size size) : this(size, ResampleMethod.Default) { }
        public ResampleCommand(int longestSide, ResampleMethod method) : this(new Size(longestSide, longestSide), method) { KeepAspect = true; }
        public ResampleCommand(Size size, ResampleMethod method) { DestinationSize = size; Method = method; }
        public Size DestinationSize { get; set; }
        public ResampleMethod Method { get; set; }
        bool KeepAspect;

        protected override Bitmap Run(Bitmap s)
        {
            var size = DestinationSize;
            if (KeepAspect)
            {
                double f = (double)Math.Max(size.Width, size.Height) / Math.Max(s.Width, s.Height);
                size = new Size(Math.Max(1, (int)Math.Round(s.Width * f)), Math.Max(1, (int)Math.Round(s.Height * f)));
            }
            return Draw(size, Color.Transparent, g =>
            {
                if (Method == ResampleMethod.NearestNeighbor) g.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.NearestNeighbor;
                using (var ia = new ImageAttributes())
                {
                    ia.SetWrapMode(WrapMode.TileFlipXY);
                    g.DrawImage(s, new Rectangle(Point.Empty, size), 0, 0, s.Width, s.Height, GraphicsUnit.Pixel, ia);
                }
            });
        }
    }

    public class CropCommand : ImageCommand
    {
        public CropCommand(Rectangle rectangle) { Rectangle = rectangle; }
        public Rectangle Rectangle { get; set; }
        protected override Bitmap Run(Bitmap s)
        {
            var r = Rectangle.Intersect(Rectangle, new Rectangle(Point.Empty, s.Size));
            return Draw(r.Size, Color.Transparent, g => g.DrawImage(s, new Rectangle(Point.Empty, r.Size), r, GraphicsUnit.Pixel));
        }
    }

    public class OverlayCommand : ImageCommand
    {
        public OverlayCommand(AtalaImage overlay, Point position) { Overlay = overlay; Position = position; }
        public AtalaImage Overlay { get; set; }
        public Point Position { get; set; }
        protected override Bitmap Run(Bitmap s) => Draw(s.Size, Color.Transparent, g =>
        {
            g.DrawImageUnscaled(s, 0, 0);
            g.DrawImage(Overlay.Bitmap, new Rectangle(Position, Overlay.Size));
        });
    }

    public class ResizeCanvasCommand : ImageCommand
    {
        public ResizeCanvasCommand(Size size, Point position, Color fill) { Size = size; Position = position; Fill = fill; }
        public Size Size { get; set; }
        public Point Position { get; set; }
        public Color Fill { get; set; }
        protected override Bitmap Run(Bitmap s) => Draw(Size, Fill, g => g.DrawImage(s, new Rectangle(Position, s.Size)));
    }

    public class FlattenAlphaCommand : ImageCommand
    {
        public FlattenAlphaCommand(Color background) { Background = background; }
        public Color Background { get; set; }
        protected override Bitmap Run(Bitmap s) => Draw(s.Size, Background, g => g.DrawImage(s, new Rectangle(Point.Empty, s.Size)));
    }

    public class ChangePixelFormatCommand : ImageCommand
    {
        public ChangePixelFormatCommand(PixelFormat format) : this(format, null) { }
        public ChangePixelFormatCommand(PixelFormat format, ColorProfile profile) { PixelFormat = format; }
        public PixelFormat PixelFormat { get; set; }
        protected override PixelFormat Format(AtalaImage source) => PixelFormat;
        /// <summary>Pixels stay 32bpp ARGB; alpha is dropped (onto white) for a format without it.</summary>
        protected override Bitmap Run(Bitmap s) => Draw(s.Size, PixelFormat == PixelFormat.Pixel32bppBgra || PixelFormat == PixelFormat.Pixel64bppBgra ? Color.Transparent : Color.White,
            g => g.DrawImage(s, new Rectangle(Point.Empty, s.Size)));
    }

    /// <summary>Counts of each value 0-255 per channel (0 blue, 1 green, 2 red, 3 alpha).</summary>
    public class Histogram
    {
        readonly int[][] counts = { new int[256], new int[256], new int[256], new int[256] };
        readonly int[] pixels;
        public Histogram(AtalaImage image)
        {
            pixels = Pixels.Get(image.Bitmap);
            foreach (var p in pixels)
                for (int c = 0; c < 4; c++) counts[c][(p >> (8 * c)) & 255]++;
        }
        public int[] GetChannelHistogram(int channel) => counts[channel];

        /// <summary>Counts of the brightness (mean of red, green and blue).</summary>
        public int[] GetBrightnessHistogram()
        {
            var h = new int[256];
            foreach (var p in pixels) h[(((p >> 16) & 255) + ((p >> 8) & 255) + (p & 255)) / 3]++;
            return h;
        }
    }

    public static class LosslessJpeg
    {
        /// <summary>True for a JPEG whose width and height are whole MCUs (8 pixels times the largest sampling
        /// factor, read from its frame header), so the turn or flip leaves no partial block.</summary>
        public static bool CanDoLosslessTransform(string fileName, JpegTransformType type)
        {
            var b = System.IO.File.ReadAllBytes(fileName);
            for (int i = 2; i + 9 < b.Length && b[i] == 0xFF; i += 2 + (b[i + 2] << 8 | b[i + 3]))
            {
                int m = b[i + 1];
                if (m < 0xC0 || m > 0xCF || m == 0xC4 || m == 0xC8 || m == 0xCC) continue;
                int h = b[i + 5] << 8 | b[i + 6], w = b[i + 7] << 8 | b[i + 8], mh = 1, mv = 1;
                for (int c = 0; c < b[i + 9]; c++) { mh = Math.Max(mh, b[i + 11 + 3 * c] >> 4); mv = Math.Max(mv, b[i + 11 + 3 * c] & 15); }
                return w % (8 * mh) == 0 && h % (8 * mv) == 0;
            }
            return false;
        }

        /// <summary>Turns or flips the JPEG without decoding it, keeping all its markers (EXIF, IPTC, XMP, ICC): the
        /// work is handed to jpegtran (Debian's libjpeg-turbo-progs), which must be on the PATH.</summary>
        public static void Transform(string source, string destination, JpegTransformType type)
        {
            var op = new[] { "", "-rotate 90", "-rotate 270", "-rotate 180", "-flip horizontal", "-flip vertical" };
            var si = new System.Diagnostics.ProcessStartInfo("jpegtran", "-copy all " + op[(int)type] + " -outfile \"" + destination + "\" \"" + source + "\"")
            { UseShellExecute = false, RedirectStandardError = true, CreateNoWindow = true };
            using (var p = System.Diagnostics.Process.Start(si))
            {
                string error = p.StandardError.ReadToEnd();
                p.WaitForExit();
                if (p.ExitCode != 0) throw new InvalidOperationException("jpegtran failed on " + source + ": " + error);
            }
        }
    }
}

namespace Atalasoft.Imaging.ImageProcessing.Transforms
{
    public class RotateCommand : ImageCommand
    {
        public RotateCommand(double angle) : this(angle, InterpolationMode.Default) { }
        public RotateCommand(double angle, InterpolationMode mode) { Angle = angle; }
        public double Angle { get; set; }

        /// <summary>Clockwise by Angle degrees; right angles turn exactly, others grow the canvas to hold the turned image.</summary>
        protected override Bitmap Run(Bitmap s)
        {
            double a = ((Angle % 360) + 360) % 360;
            var exact = new[] { RotateFlipType.RotateNoneFlipNone, RotateFlipType.Rotate90FlipNone, RotateFlipType.Rotate180FlipNone, RotateFlipType.Rotate270FlipNone };
            if (a % 90 == 0)
            {
                var b = new Bitmap(s);
                b.RotateFlip(exact[(int)(a / 90)]);
                return b;
            }
            double rad = a * Math.PI / 180, c = Math.Abs(Math.Cos(rad)), n = Math.Abs(Math.Sin(rad));
            var size = new Size((int)Math.Ceiling(s.Width * c + s.Height * n), (int)Math.Ceiling(s.Width * n + s.Height * c));
            return Draw(size, Color.Black, g =>
            {
                g.TranslateTransform(size.Width / 2f, size.Height / 2f);
                g.RotateTransform((float)a);
                g.DrawImage(s, -s.Width / 2f, -s.Height / 2f, s.Width, s.Height);
            });
        }
    }
}

namespace Atalasoft.Imaging.ImageProcessing.Channels
{
    /// <summary>Look-up tables per channel (blue, green, red, alpha); Nothing or a missing table keeps that channel.</summary>
    public class ApplyLutCommand : ImageCommand
    {
        readonly byte[][] luts;
        public ApplyLutCommand() : this(null, null, null, null) { }
        public ApplyLutCommand(byte[] all) : this(all, all, all, null) { }
        public ApplyLutCommand(byte[] blue, byte[] green, byte[] red) : this(blue, green, red, null) { }
        public ApplyLutCommand(byte[] blue, byte[] green, byte[] red, byte[] alpha) { luts = new[] { blue, green, red, alpha }; }

        protected override Bitmap Run(Bitmap s) => Pixels.Map(s, (a, r, g, b) => Pixels.Pack(
            luts[3] == null ? a : luts[3][a], luts[2] == null ? r : luts[2][r], luts[1] == null ? g : luts[1][g], luts[0] == null ? b : luts[0][b]));
    }

    /// <summary>Adds a percentage to each channel (cyan/red, magenta/green, yellow/blue when the first argument is True).</summary>
    public class AdjustChannelCommand : ImageCommand
    {
        readonly double one, two, three;
        public AdjustChannelCommand(bool rgb, double first, double second, double third) { one = first; two = second; three = third; }
        protected override Bitmap Run(Bitmap s) => Pixels.Map(s, (a, r, g, b) =>
            Pixels.Pack(a, r + 2.55 * one, g + 2.55 * two, b + 2.55 * three));
    }

    /// <summary>Shifts hue (degrees), saturation and lightness (percent).</summary>
    public class AdjustHslCommand : ImageCommand
    {
        readonly double hue, sat, light;
        public AdjustHslCommand(bool relative, double hue, double saturation, double lightness) { this.hue = hue; sat = saturation; light = lightness; }
        protected override Bitmap Run(Bitmap s) => Pixels.Map(s, (a, r, g, b) =>
        {
            var c = Color.FromArgb(r, g, b);
            double h = (c.GetHue() + hue + 360) % 360, sa = Math.Max(0, Math.Min(1, c.GetSaturation() * (1 + sat / 100))), l = Math.Max(0, Math.Min(1, c.GetBrightness() + light / 100));
            double q = l < 0.5 ? l * (1 + sa) : l + sa - l * sa, p = 2 * l - q;
            Func<double, double> ch = t =>
            {
                t = (t + 1) % 1;
                return 255 * (t < 1 / 6.0 ? p + (q - p) * 6 * t : t < 0.5 ? q : t < 2 / 3.0 ? p + (q - p) * (2 / 3.0 - t) * 6 : p);
            };
            return Pixels.Pack(a, ch(h / 360 + 1 / 3.0), ch(h / 360), ch(h / 360 - 1 / 3.0));
        });
    }
}

namespace Atalasoft.Imaging.ImageProcessing.Effects
{
    /// <summary>Gamma in hundredths (250 = 2.5).</summary>
    public class GammaCommand : ImageCommand
    {
        readonly double gamma;
        public GammaCommand(double gamma) { this.gamma = gamma / 100; }
        protected override Bitmap Run(Bitmap s)
        {
            var lut = new byte[256];
            for (int i = 0; i < 256; i++) lut[i] = (byte)Pixels.Clamp(255 * Math.Pow(i / 255.0, 1 / gamma));
            return Pixels.Map(s, (a, r, g, b) => Pixels.Pack(a, lut[r], lut[g], lut[b]));
        }
    }

    /// <summary>Pass-through of the photo-enhancement effect (keeps the pixels).</summary>
    public class PhotoColorMagicCommand : ImageCommand
    {
        protected override Bitmap Run(Bitmap s) => new Bitmap(s);
    }

    /// <summary>Pass-through of the portrait effect (keeps the pixels).</summary>
    public class PhotoPortraitCommand : ImageCommand
    {
        protected override Bitmap Run(Bitmap s) => new Bitmap(s);
    }

    /// <summary>Draws a shadow of the image's outline, offset and in the given colour, under the image.</summary>
    public class DropShadowCommand : ImageCommand
    {
        public DropShadowCommand(Point offset, Color color, int blur, bool resizeCanvas) { Offset = offset; Color = color; }
        public Point Offset { get; set; }
        public Color Color { get; set; }
        protected override Bitmap Run(Bitmap s) => Draw(s.Size, Color.Transparent, g =>
        {
            using (var br = new SolidBrush(Color)) g.FillRectangle(br, new Rectangle(Offset, s.Size));
            g.DrawImageUnscaled(s, 0, 0);
        });
    }
}

namespace Atalasoft.Imaging.ImageProcessing.Filters
{
    public enum AdaptiveUnsharpQuality { Good }

    /// <summary>Sharpens by adding amount times the difference from the 3x3 mean (differences under threshold are kept).</summary>
    public class UnsharpMaskCommand : ImageCommand
    {
        readonly double threshold, amount;
        public UnsharpMaskCommand(double threshold, double amount, double radius) { this.threshold = threshold; this.amount = amount; }

        protected override Bitmap Run(Bitmap s)
        {
            int w = s.Width, h = s.Height;
            var px = Pixels.Get(s);
            var o = (int[])px.Clone();
            for (int y = 1; y < h - 1; y++)
                for (int x = 1; x < w - 1; x++)
                {
                    int k = y * w + x, v = px[k];
                    var ch = new double[3];
                    for (int c = 0; c < 3; c++)
                    {
                        int sum = 0;
                        for (int dy = -1; dy <= 1; dy++) for (int dx = -1; dx <= 1; dx++) sum += (px[k + dy * w + dx] >> (8 * c)) & 255;
                        int own = (v >> (8 * c)) & 255;
                        double diff = own - sum / 9.0;
                        ch[c] = Math.Abs(diff) < threshold ? own : own + amount * diff;
                    }
                    o[k] = Pixels.Pack((v >> 24) & 255, (int)ch[2], (int)ch[1], (int)ch[0]);
                }
            return Pixels.Make(o, w, h);
        }
    }

    public class AdaptiveUnsharpMaskCommand : UnsharpMaskCommand
    {
        public AdaptiveUnsharpMaskCommand(double amount, double radius, AdaptiveUnsharpQuality quality) : base(0, amount, radius) { }
    }

    public class SharpenCommand : UnsharpMaskCommand
    {
        public SharpenCommand(int strength, int size) : base(0, strength / 100.0 + 1, size) { }
    }
}
