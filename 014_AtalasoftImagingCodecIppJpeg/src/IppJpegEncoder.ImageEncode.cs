/*
 * Lets the encoder be disposed: finalization is suppressed first, then ReleaseResources runs.
 */
using System;

using Atalasoft.Imaging;
using Atalasoft.Imaging.Codec.IppJpeg;

namespace Atalasoft.Imaging.Codec.IppJpeg
{
    public partial class IppJpegEncoder : ImageEncoder
    {
        public void Dispose()
        {
            GC.SuppressFinalize(this);
            this.ReleaseResources();
        }
    }

}
