/*
 * Configures JPEG encoding by holding a quality factor that defaults to 75 and reporting the four
 * pixel formats the encoder accepts. A resource manager is created alongside them.
 */
using System.Reflection;
using System.Resources;

using Atalasoft.Imaging;
using Atalasoft.Imaging.Codec.IppJpeg;


namespace Atalasoft.Imaging.Codec.IppJpeg
{
    /// <summary>
    /// JPEG encoder
    /// </summary>
    public partial class IppJpegEncoder : ImageEncoder
    {
        private JpegDestination _destination;

        private JpegInput _progress;

        private ResourceManager _resourceManager;


        private int _quality;


        public IppJpegEncoder()
            : base()
        {
            _quality = 75;
            _resourceManager = new ResourceManager("en-US", Assembly.GetExecutingAssembly());
        }

        /// <summary>
        /// Quality factor
        /// </summary>
        public int Quality
        {
            get { return _quality; }
            // Stores the given value unchanged; the default set in the constructor is 75.
            set { _quality = value; }
        }
        /// <summary>
        /// Specific pixel formats supported by the encoder
        /// </summary>
        public override PixelFormat[] SupportedPixelFormats
        {
            get
            {
                // A new array is built on each read, so a caller that changes it does not affect
                // later results. CMYK and BGRA cover the two four-channel cases.
                PixelFormat[] pixelFormats = new PixelFormat[4];
                pixelFormats[0] = PixelFormat.Pixel8bppGrayscale;
                pixelFormats[1] = PixelFormat.Pixel24bppBgr;
                pixelFormats[2] = PixelFormat.Pixel32bppBgra;
                pixelFormats[3] = PixelFormat.Pixel32bppCmyk;
                return pixelFormats;
            }
        }
    }
}
