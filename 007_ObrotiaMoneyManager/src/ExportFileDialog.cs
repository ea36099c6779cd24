using System.IO;
using System.Windows.Forms;

namespace Obrotia.MoneyManager
{
    /// <summary>
    /// Widget to determine a file save dialog with pre set output format
    /// </summary>
    public class ExportFileDialog
    {
        /// <summary>
        /// determines which fil format should be display on start
        /// </summary>
        
        private ExportFileFormat format;
        public ExportFileFormat Format
        {
            get { return format; }
            set { format = value; }
        }
        
        private string fileName = "";
        /// <summary>
        /// return the path of the filename
        /// </summary>
        public string FileName
        {
            get { return fileName; }
            set { fileName = value; }
        }

        /// <summary>
        /// determine filename and filter for the dialog
        /// </summary>
        public DialogResult ShowFileDialog(string fileName)
        {
            using (var saveDialog = new SaveFileDialog())
            {
                // The order of these filters must match ExportFileFormat, because the chosen
                // filter index maps straight onto it.
                saveDialog.Filter = "PDF Document (*.pdf)|*.pdf|Web Page (*.html)|*.html|Excel Workbook (*.xls)|*.xls|RichText Format (*.rtf)|*.rtf";
                string dir = Path.GetDirectoryName(fileName);
                // A bare file name has no directory, so the dialog then opens in its default
                // folder.
                if (!string.IsNullOrEmpty(dir))
                {
                    saveDialog.InitialDirectory = dir;
                }

                saveDialog.FileName = Path.GetFileName(fileName);
                var ret = saveDialog.ShowDialog();
                FileName = saveDialog.FileName;
                // FilterIndex starts at 1, so 1 (PDF) maps to 0. Format and FileName are set even
                // when the dialog is cancelled.
                Format = (ExportFileFormat)(saveDialog.FilterIndex - 1);

                return ret;
            }
        }

    }
}
