using System.IO;
using System.Linq;
using EmailOpenViewProEMLextension;
using Xunit;

namespace SmallParts2.Tests
{
    public class EmailShellExtensionTests
    {
        private static string MakeFile(string name, string text)
        {
            var dir = Path.Combine(Path.GetTempPath(), "SmallParts2.Tests");
            Directory.CreateDirectory(dir);
            var path = Path.Combine(dir, name);
            File.WriteAllText(path, text);
            return path;
        }

        private const string Mail = "From: Alice <alice@example.org>\r\nTo: Bob\r\nSubject: First\r\nSubject: Hello\r\nDate: Mon, 1 Jan 2024 10:00:00 +0000\r\n\r\nFrom: body line\r\n";

        [Fact]
        public void ColumnsShowTheHeadersOfAMessageFile()
        {
            var eml = MakeFile("mail.eml", Mail);
            var columns = new ColumnExtension1();

            Assert.Equal(new[] { "From", "To", "Subject", "Sent Date" },
                Enumerable.Range(0, 4).Select(i => columns.GetColumnInfo(i).ColumnTitle));
            Assert.Null(columns.GetColumnInfo(4));
            // The header block ends at the blank line and the last repeat wins.
            Assert.Equal(new[] { "Alice <alice@example.org>", "Bob", "Hello", "Mon, 1 Jan 2024 10:00:00 +0000" },
                Enumerable.Range(0, 4).Select(i => columns.GetItemData(i, eml)));
            Assert.Equal("", columns.GetItemData(0, MakeFile("mail.txt", Mail)));
            Assert.Equal("", columns.GetItemData(0, Path.GetDirectoryName(eml)));
        }

        [Fact]
        public void InfoTipListsTheRawHeaderLines()
        {
            var tip = new InfotipExtension1().GetInfoTip(MakeFile("tip.eml", "Subject: Hi\r\nX-Other: 1\r\n\r\nTo: body\r\n"));
            Assert.Equal("=== Email Open View Pro Preview ===\n\nSubject: Hi", tip);
        }

        [Fact]
        public void MessageFilesGetViewAndOptionsFoldersOnlyView()
        {
            var extension = new EmailOpenViewProEMLextension.EmailOpenViewProEMLextension();
            var eml = MakeFile("menu.eml", Mail);

            var menu = extension.QueryContextMenu(new[] { eml }).Items;
            Assert.Equal(new[] { "Seperate", "View", "Options", "Seperate" }, menu.Select(i => i.Verb));
            Assert.Equal(new[] { "ViewOptions", "ViewTextPDF", "ViewHtmlPDF", "ConvertToTextPDF", "ConvertToHtmlPDF", "ConvertToHtml", "ExtractAttachments" },
                menu[2].SubMenu.Items.Where(i => !i.Separator).Select(i => i.Verb));

            Assert.Equal(new[] { "Seperate", "View", "Seperate" },
                extension.QueryContextMenu(new[] { Path.GetDirectoryName(eml) }).Items.Select(i => i.Verb));
            Assert.Equal(new[] { "Seperate", "View", "Seperate" },
                extension.QueryContextMenu(new[] { MakeFile("box.pst", "") }).Items.Select(i => i.Verb));
            Assert.Empty(extension.QueryContextMenu(new[] { MakeFile("note.txt", "") }).Items);
        }
    }
}
