/*
 * Adapts two optional delegates to IZipEventSink. Each interface method returns its delegate's
 * bool result, or true when no delegate is assigned.
 */
namespace Ralvenor.VoyagerLibrary.Core.Common.IO.Compression
{
    public class ZipEventSink : IZipEventSink
    {
        public delegate bool OnBeforeAddFileDelegate(CompressHeterogeneousInfos sender, string filePathToAdd);

        public delegate bool OnBeforeEnterFolderDelegate(CompressHeterogeneousInfos sender, string folderPathToEnter);

        public OnBeforeAddFileDelegate BeforeAddFile { get; set; }

        public OnBeforeEnterFolderDelegate BeforeEnterFolder { get; set; }

        bool IZipEventSink.OnBeforeAddFile(CompressHeterogeneousInfos sender, string filePathToAdd)
        {
            // The || short-circuits, so a null delegate is never invoked, and a sink with nothing
            // assigned answers true for every file and folder.
            var ret = BeforeAddFile == null || BeforeAddFile(sender, filePathToAdd);
            return ret;
        }

        bool IZipEventSink.OnBeforeEnterFolder(CompressHeterogeneousInfos sender, string folderPathToEnter)
        {
            var ret = BeforeEnterFolder == null || BeforeEnterFolder(sender, folderPathToEnter);
            return ret;
        }
    }
}
