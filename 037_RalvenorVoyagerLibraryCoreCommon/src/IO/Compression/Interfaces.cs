namespace Ralvenor.VoyagerLibrary.Core.Common.IO.Compression
{
    /// <summary>
    ///     Specifies the path saving mode.
    /// </summary>
    public enum PathSaveMode
    {
        /// <summary>
        ///     Saves nothing but the files themselves.
        /// </summary>
        None,

        /// <summary>
        ///     Saves file paths relative to given paths when compressing.
        /// </summary>
        Relative,

        /// <summary>
        ///     Saves file paths absolute when compressing.
        /// </summary>
        Absolute
    }

    /// <summary>
    ///     Specifies when ZIP64 support should be used when adding files.
    /// </summary>
    public enum Zip64Usage
    {
        /// <summary>
        ///     ZIP64 usage is switched off.
        /// </summary>
        Off,

        /// <summary>
        ///     ZIP64 usage is on, no matter what.
        /// </summary>
        On,

        /// <summary>
        ///     ZIP64 support should be used wherever necessary.
        /// </summary>
        Dynamic
    }

    /// <summary>
    ///     Specifies the mode when adding directories.
    /// </summary>
    public enum DeepMode
    {
        /// <summary>
        ///     Adds directories deep, meaning the contents of all directories is added to the archive as well.
        /// </summary>
        Deep,

        /// <summary>
        ///     Adds directories shallow, so only the folder itself is added; not its contents.
        /// </summary>
        Shallow
    }

    /// <summary>
    /// Callback interface for directory tree traversion.
    /// </summary>
    public interface IZipEventSink
    {
        /// <summary>
        /// Called before adding a file to the archive.
        /// </summary>
        /// <param name="sender">The hetereogeneous compress information structure.</param>
        /// <param name="filePathToAdd">The file path to add.</param>
        bool OnBeforeAddFile(CompressHeterogeneousInfos sender, string filePathToAdd);

        /// <summary>
        /// Called before entering a folder to add its content.
        /// </summary>
        /// <param name="sender">The hetereogeneous compress information structure.</param>
        /// <param name="folderPathToEnter">The folder path to enter.</param>
        bool OnBeforeEnterFolder(CompressHeterogeneousInfos sender, string folderPathToEnter);
    }
}
