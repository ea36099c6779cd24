/*
 * Lets the decoder be disposed: finalization is suppressed first, then ReleaseResources runs.
 */
using System;

using Atalasoft.Imaging.Codec.IppJpeg;
using Atalasoft.Imaging;

namespace Atalasoft.Imaging.Codec.IppJpeg
{
    public partial class IppJpegDecoder : ImageDecoder
    {
        public void Dispose()
        {
            GC.SuppressFinalize(this);
            this.ReleaseResources();
        }
    }
}
