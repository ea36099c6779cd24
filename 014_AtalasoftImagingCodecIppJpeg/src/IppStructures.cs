using System.Runtime.InteropServices;

namespace Atalasoft.Imaging.Codec.IppJpeg
{
    /// <summary>
    /// The native side passes a raw pointer, and count bytes are transferred starting at buf plus
    /// offset.
    /// </summary>
    unsafe delegate int DecoderReadWriteCallback(byte* buf, int offset, int count);
    
    /// <summary>
    /// Represents an Atalasoft.dotImage jpeg source
    /// </summary>
    [StructLayout(LayoutKind.Sequential)]
    class JpegSource
    {
        /// <summary>
        /// The delegate must stay referenced for as long as native code may call it, or it can be
        /// collected.
        /// </summary>
        [MarshalAs(UnmanagedType.FunctionPtr)]
        public JpegReadCallback read;
    }

    /// <summary>
    /// Represents an Atalasoft.dotImage jpeg destination
    /// </summary>
    [StructLayout(LayoutKind.Sequential)]
    class JpegDestination
    {
        /// <summary>
        /// The same lifetime rule applies here: keep the delegate alive while encoding.
        /// </summary>
        [MarshalAs(UnmanagedType.FunctionPtr)]
        public DecoderReadWriteCallback write;
    }

    /// <summary>
    /// Holds the progress callback passed to the native coder
    /// </summary>
    [StructLayout(LayoutKind.Sequential)]
    class JpegInput
    {
        /// <summary>
        /// Marshalled as a native function pointer, so it must stay alive while coding runs.
        /// </summary>
        [MarshalAs(UnmanagedType.FunctionPtr)]
        public JpegInputProgress jpeginputprogress;
    }
}
