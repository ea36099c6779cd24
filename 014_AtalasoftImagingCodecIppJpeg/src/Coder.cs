/*
 * Holds the state shared by the JPEG coders: the stream being read or written, an optional
 * progress handler, and image parameters (size, channels, precision, sampling, stride, quality)
 * kept in protected fields and exposed through properties. Subclasses fill in those fields, and
 * only color space and quality can be set from outside. The source subclass pulls bytes from the
 * stream into a native buffer supplied by the caller.
 */
using System;
using System.Runtime.InteropServices;

namespace Atalasoft.Imaging.Codec.IppJpeg
{
    /// <summary>
    /// Base class for encoders and decoders
    /// </summary>
    unsafe class Coder
    {
        protected Atalasoft.Imaging.ProgressEventHandler _progressFunc;
        protected System.IO.Stream _stream;

        /// <summary>
        /// Starts as Undefined in the constructor and stays that way until a subclass or the
        /// ColorSpace setter assigns a real value.
        /// </summary>
        protected IppJpegColorSpace _colorSpace;
        protected int _dataSize;
        protected int _width;
        protected int _height;
        protected int _numChannels;
        protected int _precision;
        protected int _sampling;
        protected int _stride;
        protected int _quality;

        protected internal Coder(System.IO.Stream stream, Atalasoft.Imaging.ProgressEventHandler progressFunc)
        {
            this._stream = stream;
            this._colorSpace = IppJpegColorSpace.Undefined;
            this._progressFunc = progressFunc;
        }

        protected internal virtual void UpdateProgress(int percent, int tag)
        {
            // A null handler is allowed, and progress reports are then dropped instead of raised.
            if (_progressFunc != null)
                _progressFunc(this, new Atalasoft.Imaging.ProgressEventArgs(tag, percent, "IppJpegCallback"));
        }

        protected internal int Width
        {
            get { return this._width; }
        }

        protected internal int Height
        {
            get { return this._height; }
        }

        protected internal int NumChannels
        {
            get { return this._numChannels; }
        }

        protected internal int Precision
        {
            get { return this._precision; }
        }

        protected internal IppJpegColorSpace ColorSpace
        {
            get { return this._colorSpace; }
            set { this._colorSpace = value; }
        }

        protected internal int Sampling
        {
            get { return this._sampling; }
        }

        protected internal int Stride
        {
            get { return this._stride; }
        }

        protected internal int Quality
        {
            get { return this._quality; }
            set { this._quality = value; }
        }
    }
    /// <summary>
    /// Stream source for the IPP JPEG decoder
    /// </summary>
    unsafe partial class CoderCustomSource : Coder
    {
        System.Resources.ResourceManager _resourceManager;
        /// <summary>
        /// Reads up to count bytes into a managed buffer, then copies only the bytes actually read
        /// into the native buffer. A short read or end of stream (zero bytes) therefore never
        /// copies stale data, and the return value tells the caller how many bytes arrived.
        /// </summary>
        internal virtual int ReadBytes(IntPtr buffer, int count, int totalcount)
        {
            int bytesread;
            byte[] buf = new byte[count];
            bytesread = _stream.Read(buf, 0, count);
            Marshal.Copy(buf, 0, buffer, bytesread);
            return bytesread;
        }
    }
}
