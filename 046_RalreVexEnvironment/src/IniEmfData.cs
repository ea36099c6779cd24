using System.Collections.Generic;
using System.Drawing;

namespace RalreVex.Environment
{
    /// <summary>
    /// What the printer's .ini tells about a print job and its EMF pages.
    /// </summary>
    public class IniEmfData
    {
        public string documentTitle;
        public short resolution;
        public Size sizeInMM;
        public Size sizeOfPage;
        public bool isLandscape;
        public List<JobPage> jobPageList = new List<JobPage>();
        public bool jobOpenedFromShell;
    }
}
