/*
 * Describes a letterhead form for XmlSerializer, which writes the public fields, while
 * FullFileName maps between the stored file name and the forms folder.
 */
using System;
using System.Xml.Serialization;
using System.IO;
using RalreVex.Environment.Configuration;

namespace RalreVex.Letterhead
{
    public class FormModel
    {
        public String FormName;
        public String fileName;
        public bool FirstPageOnly;
        public bool isLandscape;

        /// <summary>
        /// Setting a path stores only its file name; getting prepends Constants.FormFolder;
        /// XmlIgnore keeps it out of the XML.
        /// </summary>
        [XmlIgnore]
        public String FullFileName
        {
            get
            {
                return RalreVex.Environment.Configuration.Constants.FormFolder + fileName;
            }
            set
            {
                fileName = Path.GetFileName(value);
            }

        }


        public override string ToString()
        {
            return FormName;
        }
    }
}
