/*
 * Writes a text message into a new A4 PDF with iTextSharp. The message is split on "++SECTION++"
 * markers into paragraphs, each in Arial with a size picked by the section's position and indented
 * by LEFT_INDENTATION. Any file already at the target is deleted first; if that fails, the error
 * is rethrown with ERROR_FILE_CANNOT_BE_DELETED as the message and the original as the inner
 * exception.
 */
using System;
using System.IO;
using System.Text.RegularExpressions;
using iTextSharp.text;
using iTextSharp.text.html;
using iTextSharp.text.pdf;

namespace AlteRex.GUIlogic.Helpers
{
    class PdfCreator
    {
        private const float LEFT_INDENTATION = 20;

        internal const string ERROR_FILE_CANNOT_BE_DELETED = "File cannot be deleted";

        internal void ConvertHtmlToPdf(string message, FileInfo pdfFile)
        {
            if (pdfFile.Exists)
            {
                try
                {
                    pdfFile.Delete();
                }
                catch (Exception e)
                {
                    throw new Exception(ERROR_FILE_CANNOT_BE_DELETED, e);
                }
            }
            Document pdfDocument = new Document(PageSize.A4);
            try
            {
                // If there is no directory part, the method returns without creating anything,
                // even after a file may already have been deleted above.
                if (pdfFile.DirectoryName == null)
                    return;
                string pdfTargetPath = Path.Combine(pdfFile.DirectoryName, pdfFile.Name);
                PdfWriter _pdfWriter = PdfWriter.GetInstance(pdfDocument, File.Create(pdfTargetPath));

                pdfDocument.Open();

                // The plus signs are escaped because they are regex quantifiers. A message with no
                // marker gives one section holding the whole text.
                string[] lines = Regex.Split(message, @"\+\+SECTION\+\+");

                int[] sectionFontSizes = new int[] { 8, 10, 8, 8 };

                int sectionCounter = 0;
                // Empty pieces, such as one produced by a leading marker or two adjacent markers,
                // are skipped and do not advance sectionCounter, so sizes go by non-empty sections
                // only.
                foreach (string sec in lines)
                {
                    if (!string.IsNullOrEmpty(sec))
                    {
                        // With sizes {8, 10, 8, 8}, the second non-empty section gets 10 and the
                        // others get 8. A fifth or later section falls back to this default of 8.
                        int fontsize = 8;
                        if (sectionCounter < sectionFontSizes.Length)
                            fontsize = sectionFontSizes[sectionCounter];

                        string fontFace = "Arial";

                        Paragraph paragraph = new Paragraph(sec, FontFactory.GetFont(fontFace, fontsize, Font.NORMAL, BaseColor.Black));
                        paragraph.IndentationLeft = LEFT_INDENTATION;
                        pdfDocument.Add(paragraph);
                        sectionCounter++;
                    }
                }
                // The document is closed before the writer so that its content is flushed into the
                // file stream.
                pdfDocument.Close();
                _pdfWriter.Close();
            }
            catch
            { throw; }
        }
    }
}
