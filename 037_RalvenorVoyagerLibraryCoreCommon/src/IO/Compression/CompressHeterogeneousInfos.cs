namespace Ralvenor.VoyagerLibrary.Core.Common.IO.Compression
{
    /// <summary>
    /// The hetereogeneous compress information structure that is handed to an <see cref="IZipEventSink"/>.
    /// </summary>
    public class CompressHeterogeneousInfos
    {
    }
}
