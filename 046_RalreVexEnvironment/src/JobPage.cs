/*
 * One page of a print job: the EMF file name relative to PrintJobFolder, the page position, the
 * deleted flag and two further flags, all stored as public fields that XmlSerializer writes. The
 * read-only properties derive the full path, a one-based number and a 96×96 preview bitmap from
 * those fields.
 */
using RalreVex.Environment.Configuration;
using System.IO;
using System.Xml.Serialization;

namespace RalreVex.Environment
{
    using System;
    using System.Drawing;
    using RalreVex.Environment.Helper;

    public class JobPage
    {
        public bool paperType;
        public bool isDeleted;
        public bool merge;
        public int pageIndex;
        public string fileName;

        /// <summary>
        /// Returns the complete Path to the file (CPS-Folder + FileName)
        /// </summary>
        public string FileName
        {
            get {
                
                // Joins folder and name with no separator, as JobInfo.GetEmfNameByPage does.
                return String.Format("{0}{1}",Constants.PrintJobFolder,this.fileName); }
        }

        [XmlIgnore]
        public Image GetPreviewImage
        {
            // Loads the EMF, draws it into a new 96×96 bitmap and returns that bitmap, which the
            // caller must dispose. The metafile is disposed in finally, a missing file yields
            // null, and any exception is logged and rethrown.
            get
            {
                Image emfImage = null;
                Image previewImage = null;
                try
                {
                    if (File.Exists(FileName))
                    {
                        emfImage = EMFManager.FromFile(this.FileName);
                        
                        // Drawn into a bitmap: Mono's GDI+ makes no thumbnail of a metafile.
                        previewImage = new Bitmap(emfImage, 96, 96);
                        
                        return previewImage;
                    }
                    

                }
                catch (Exception)
                {
                    // Records which of the two images had been created when the error occurred.
                    string str = String.Format("FileName: {0}, IsImageEmpty: {1}, IsPreviewImageEmpty: {2}", FileName ?? "null", emfImage == null ? "null" : "no", previewImage == null ? "null" : "no");
                    Logger.LogError("RalreVex.Environment.JobPage.get_GetPreviewImage()", str, "");
                    throw;
                }
                finally
                {
                    if (emfImage != null)
                        emfImage.Dispose();
                }
                return null;
            }
        }

        private bool ThumbnailCallback()
        {
            return false;
        }
        [XmlIgnore]
        public int InternalPageNumber
        {
            // One-based page number for display, e.g. pageIndex 0 gives 1.
            get { return pageIndex + 1; }
        }
        [XmlIgnore]
        public int PageIndex
        {
            get { return pageIndex; }
        }
        [XmlIgnore]
        public bool IsDeleted
        {
            get { return isDeleted; }
        }
    }
}
