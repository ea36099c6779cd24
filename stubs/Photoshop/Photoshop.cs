// Plain stand-in for the Photoshop automation type library (Photoshop itself is not to be had here). Opening a file
// gives a document, and an action, a contact sheet, a PDF presentation, a web photo gallery or a script does nothing;
// the application has no install folder, finds no action sets, and executing a descriptor throws. The option and
// descriptor classes only exist to be created (the contact sheet's, presentation's and gallery's hold the options
// DigitalPro sets); the enums hold the members DigitalPro names.
using System.Runtime.InteropServices;

namespace Photoshop
{
    public enum PsAnchorPosition { psMiddleCenter = 1 }
    public enum PsBitsPerChannelType { psEightBits = 1 }
    public enum PsChangeMode { psConvertToRGB = 1 }
    public enum PsDialogModes { psDisplayAllDialogs = 1, psDisplayNoDialogs }
    public enum PsDocumentMode { psRGB = 1 }
    public enum PsFormatOptionsType { psStandardBaseline = 1 }
    public enum PsGalleryConstrainType { psConstrainBoth = 1 }
    public enum PsGallerySecurityType { psCopyright = 1 }
    public enum PsIntent { psRelativeColorimetric = 1 }
    public enum PsJustification { psLeftJustified = 1 }
    public enum PsLayerKind { psTextLayer = 1 }
    public enum PsMagnificationType { psFitPage = 1 }
    public enum PsNewDocumentMode { psNewRGB = 1 }
    public enum PsRasterizeType { psEntireLayer = 1 }
    public enum PsResampleMethod { psNoResampling = 1 }
    public enum PsSaveOptions { psDoNotSaveChanges = 1 }
    public enum PsTextComposer { psAdobeSingleLine = 1 }
    public enum PsTextType { psParagraphText = 1 }
    public enum PsTiffEncodingType { psNoTIFFCompression = 1, psTiffLZW }
    public enum PsTransitionType { psBlindsHorizontal = 1 }
    public enum PsTypeUnits { psTypePoints = 1 }
    public enum PsUnits { psCM = 1, psInches, psPixels, psPoints }

    [ProgId("Photoshop.Application")]
    public class ApplicationClass
    {
        public string Version => "0";
        public string Path => "";
        public PsDialogModes DisplayDialogs { get; set; }

        /// <summary>The four characters as one big-endian number, as Photoshop's own ids.</summary>
        public int CharIDToTypeID(string charID)
        {
            int id = 0;
            foreach (char c in charID.PadRight(4).Substring(0, 4)) id = (id << 8) | (c & 0xFF);
            return id;
        }

        public int StringIDToTypeID(string stringID) => stringID.GetHashCode() & 0x7FFFFFFF;

        public object ExecuteActionGet(object reference) => throw NoAction();
        public object ExecuteAction(int eventID, object descriptor = null, object displayDialogs = null) => throw NoAction();
        public object Open(object document, object As = null, object AsSmartObject = null) => new Document();
        public object DoAction(string action, string from) => null;
        public string MakeContactSheet(object inputFiles, object options = null) => "";
        public string MakePDFPresentation(object inputFiles, string outputFile, object options = null) => "";
        public string MakePhotoGallery(object inputFolder, object outputFolder, object options = null) => "";
        public string DoJavaScriptFile(string javaScriptFile, object arguments = null, object executionMode = null) => "";

        static COMException NoAction() => new COMException("Photoshop is not installed here: no action runs.");
    }

    public class Document
    {
    }

    public class ActionDescriptorClass { }
    public class ActionReferenceClass
    {
        public void putIndex(int desiredClass, int index) { }
    }
    public class SolidColorClass { }
    public class RGBColorClass { }
    public class JPEGSaveOptionsClass { }
    public class BitmapConversionOptionsClass { }
    public class TiffSaveOptionsClass { }
    public class TargaSaveOptionsClass { }
    public class PhotoshopSaveOptionsClass { }
    public class RawFormatOpenOptionsClass { }
    public class ContactSheetOptionsClass
    {
        public bool AcrossFirst { get; set; }
        public bool Caption { get; set; }
        public int ColumnCount { get; set; }
        public bool Flatten { get; set; }
        public PsNewDocumentMode Mode { get; set; }
        public double Resolution { get; set; }
        public int RowCount { get; set; }
        public bool UseAutoSpacing { get; set; }
    }
    public class PresentationOptionsClass
    {
        public bool AutoAdvance { get; set; }
        public bool IncludeFilename { get; set; }
        public int Interval { get; set; }
        public PsMagnificationType Magnification { get; set; }
        public PsTransitionType Transition { get; set; }
    }
    public class GalleryOptionsClass
    {
        public string EmailAddress { get; set; }
        public GalleryImagesOptionsClass ImagesOptions { get; set; }
        public bool IncludeSubFolders { get; set; }
        public bool PreserveAllMetadata { get; set; }
        public GallerySecurityOptionsClass SecurityOptions { get; set; }
        public GalleryThumbnailOptionsClass ThumbnailOptions { get; set; }
    }
    public class GalleryImagesOptionsClass
    {
        public int Border { get; set; }
        public bool Caption { get; set; }
        public int ImageQuality { get; set; }
        public bool IncludeCopyright { get; set; }
        public bool IncludeCredits { get; set; }
        public PsGalleryConstrainType ResizeConstraint { get; set; }
        public bool ResizeImages { get; set; }
    }
    public class GallerySecurityOptionsClass
    {
        public PsGallerySecurityType Content { get; set; }
        public int Opacity { get; set; }
    }
    public class GalleryThumbnailOptionsClass
    {
        public bool Caption { get; set; }
        public int RowCount { get; set; }
    }
}
