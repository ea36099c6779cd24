// Stands in for the halves of Atalasoft's IPP JPEG codec classes that the tree lacks. The native IPP JPEG library
// is not to be had, so the encoder writes through the dotImage JPEG codec at its own quality, and the decoder reads
// through the ImageDecoder base.
using System.IO;

using Atalasoft.Imaging;

namespace Atalasoft.Imaging.Codec.IppJpeg
{
    partial class CoderCustomSource
    {
        internal CoderCustomSource(Stream stream, ProgressEventHandler progressFunc) : base(stream, progressFunc) { }
    }

    partial class CoderCustomDestination
    {
        internal CoderCustomDestination(Stream stream, ProgressEventHandler progressFunc) : base(stream, progressFunc) { }
    }

    public partial class IppJpegDecoder
    {
        private void ReleaseResources()
        {
            _source = null;
            _progress = null;
        }
    }

    public partial class IppJpegEncoder
    {
        public override void Save(Stream stream, AtalaImage image, ProgressEventHandler progress)
        {
            new JpegEncoder(_quality).Save(stream, image, progress);
        }

        private void ReleaseResources()
        {
            _destination = null;
            _progress = null;
        }
    }
}
