using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;
using MetadataExtractor.Formats.Xmp;
using SE.Halligang.CsXmpToolkit;
using Xunit;

namespace Stubs021.Tests
{
    public class XmpTests
    {
        private const string Packet = "<x:xmpmeta xmlns:x=\"adobe:ns:meta/\"><rdf:RDF xmlns:rdf=\"http://www.w3.org/1999/02/22-rdf-syntax-ns#\">"
            + "<rdf:Description rdf:about=\"\" xmlns:dc=\"http://purl.org/dc/elements/1.1/\"><dc:title><rdf:Alt>"
            + "<rdf:li xml:lang=\"x-default\">{0}</rdf:li></rdf:Alt></dc:title></rdf:Description></rdf:RDF></x:xmpmeta>";

        private static void WriteTitle(string file, string title)
        {
            XmpFiles.Initialize();
            SE.Halligang.CsXmpToolkit.XmpCore.Initialize();
            using (var xmp = Xmp.FromFile(file, XmpFileMode.ForUpdate))
            {
                xmp.XmpCore.ParseFromBuffer(string.Format(Packet, title));
                xmp.Save();
            }
        }

        private static string ReadTitle(string file) =>
            MetadataExtractor.ImageMetadataReader.ReadMetadata(file).OfType<XmpDirectory>().Single()
                .XmpMeta.GetLocalizedText("http://purl.org/dc/elements/1.1/", "title", "", "x-default").Value;

        private static string TestImage(string extension)
        {
            string file = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName() + extension);
            if (extension == ".psd")
                // 1x1 RGB, 8 bits, empty colour mode, resource and layer sections, raw image data.
                File.WriteAllBytes(file, new byte[] { 0x38, 0x42, 0x50, 0x53, 0, 1, 0, 0, 0, 0, 0, 0, 0, 3, 0, 0, 0, 1, 0, 0, 0, 1,
                    0, 8, 0, 3, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 1, 2, 3 });
            else
                using (var bmp = new Bitmap(8, 8))
                    bmp.Save(file, extension == ".jpg" ? ImageFormat.Jpeg : ImageFormat.Tiff);
            return file;
        }

        [Fact]
        public void TitleWrittenToAJpegReadsBack()
        {
            string file = TestImage(".jpg");
            WriteTitle(file, "Heron at dawn");
            Assert.Equal("Heron at dawn", ReadTitle(file));
            using (var image = Image.FromFile(file)) Assert.Equal(8, image.Width);
        }
    }
}
