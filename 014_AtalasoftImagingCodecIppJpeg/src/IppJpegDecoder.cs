/*
 * Recognizes JPEG streams by their leading marker bytes and maps color spaces reported by the
 * coder to dotImage pixel formats. A resource manager created in the constructor supplies the text
 * of the exceptions both methods throw.
 */
using System;
using System.IO;
using System.Resources;
using System.Globalization;
using System.Reflection;

using Atalasoft.Imaging.Codec.IppJpeg;
using Atalasoft.Imaging;


namespace Atalasoft.Imaging.Codec.IppJpeg
{
    public partial class IppJpegDecoder : ImageDecoder
    {
        private JpegSource _source;
        private JpegInput _progress;
        private ResourceManager _resourceManager;

        public IppJpegDecoder()
            : base()
        {
            _resourceManager = new ResourceManager("en-US", Assembly.GetExecutingAssembly());
        }

        /// <summary>
        /// Determines whether this image decoder can decode the specified stream.
        /// </summary>
        /// <param name="stream">Input stream</param>
        /// <returns>true if the decoder can decode the image format</returns>
        public override bool IsValidFormat(Stream stream)
        {
            if (stream == null)
                throw new ArgumentNullException("stream", _resourceManager.GetString("stream is null", CultureInfo.CurrentUICulture));

            // Reads from the current position, so the stream advances by up to four bytes. If
            // fewer bytes arrive, the rest of the array stays zero and the check fails.
            byte[] header = new byte[4];
            stream.Read(header, 0, 4);

            bool headerOk = false;
            // 0xFF 0xD8 is the JPEG start-of-image marker, and the following 0xFF begins the next
            // marker; the fourth byte is not checked.
            if (header[0] == 0xFF && header[1] == 0xD8 && header[2] == 0xFF)
                headerOk = true;

            return headerOk;
        }

        private PixelFormat ConvertToPixelFormat(IppJpegColorSpace ippColorMode)
        {
            switch (ippColorMode)
            {
                case IppJpegColorSpace.Gray:
                    return PixelFormat.Pixel8bppGrayscale;
                case IppJpegColorSpace.Ycbcr:
                case IppJpegColorSpace.Rgb:
                    return PixelFormat.Pixel24bppBgr;
                case IppJpegColorSpace.Cmyk:
                    return PixelFormat.Pixel32bppCmyk;
                // YCCK data is mapped to a four-channel BGRA format rather than to CMYK.
                case IppJpegColorSpace.Ycck:
                    return PixelFormat.Pixel32bppBgra;
                // Undefined, or any value outside the enum, throws ImageReadException.
                default:
                    throw new ImageReadException(_resourceManager.GetString("invalid JpegColorSpace", CultureInfo.CurrentUICulture));
            }
        }

    }
}
