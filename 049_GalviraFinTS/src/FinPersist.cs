/*
 * Saves and loads an object as XML through a file, a stream or a string, while subclasses supply
 * only the body of the document through WriteXml and ReadXml. Every write path (SaveAs, Write,
 * SaveXml, ToXml) ends in WriteXmlDocument, which wraps the subclass body in a single root
 * element. Every read path (Load, Read, LoadXml) ends in ReadXmlDocument, which steps into that
 * root, lets the subclass read the body and then expects the closing tag. The two protected
 * helpers treat a null value as an absent element, in both directions.
 */
using System.IO;
using System.Xml;

namespace Galvira.FinTS
{
    public abstract class FinPersist
    {
        #region Fields

        /// <summary>
        /// Root element name taken from the constructor, used whenever no other root name is passed
        /// in; reading does not check it.
        /// </summary>
        string m_sXmlRootTag;

        #endregion

        #region Properties

        public string RootTag
        {
            get { return m_sXmlRootTag; }
        }

        #endregion

        #region Asbtract Methods

        public abstract void WriteXml(XmlWriter aXmlWriter);

        public abstract void ReadXml(XmlReader aXmlReader);

        #endregion

        #region Constructor

        protected FinPersist(string sXmlRootTag)
        {
            m_sXmlRootTag = sXmlRootTag;
        }

        #endregion

        #region Public Methods
    
        /// <summary>
        /// Creates or truncates the file and locks it against other access while writing; a null
        /// name throws ArgumentNullException, an empty one ArgumentOutOfRangeException.
        /// </summary>
        public void SaveAs(string sFilename)
        {
            if (sFilename == null)
                throw new System.ArgumentNullException();
            if (sFilename == "")
                throw new System.ArgumentOutOfRangeException();

            using (FileStream aFileStream = new FileStream(sFilename,
                FileMode.Create, FileAccess.Write, FileShare.None))
            {
                Write(aFileStream);
                aFileStream.Close();
            }
        }

        /// <summary>
        /// Opens an existing file read-only and lets other readers share it; a missing file makes
        /// the FileStream constructor throw.
        /// </summary>
        public void Load(string sFilename)
        {
            if (sFilename == null)
                throw new System.ArgumentNullException();
            if (sFilename == "")
                throw new System.ArgumentOutOfRangeException();

            using (FileStream aFileStream = new FileStream(sFilename,
                FileMode.Open, FileAccess.Read, FileShare.Read))
            {
                Read(aFileStream);
                aFileStream.Close();
            }
        }

        public void Write(Stream aStream)
        {
            if (aStream == null)
                throw new System.ArgumentNullException();
            if (aStream.CanWrite == false)
                throw new System.NotSupportedException();

            // WriteXmlDocument flushes at the end, so the whole document is in aStream when this
            // returns; the writer is not closed, so the stream stays open for the caller.
            XmlWriter aXmlWriter = XmlWriter.Create(aStream);
            WriteXmlDocument(aXmlWriter);
        }

        public void Read(Stream aStream)
        {
            if (aStream == null)
                throw new System.ArgumentNullException();
            if (aStream.CanRead == false)
                throw new System.NotSupportedException();

            // Skipping comments, processing instructions and whitespace leaves only elements and
            // text, in the sequence the subclass ReadXml expects.
            XmlReaderSettings aSettings = new XmlReaderSettings();
            aSettings.IgnoreComments = true;
            aSettings.IgnoreProcessingInstructions = true;
            aSettings.IgnoreWhitespace = true;
            XmlReader aXmlReader = XmlReader.Create(aStream, aSettings);

            ReadXmlDocument(aXmlReader);
        }

        public string SaveXml()
        {
            return SaveXml(m_sXmlRootTag);
        }

        /// <summary>
        /// Writing to a StringWriter makes the XML declaration name utf-16 as its encoding;
        /// XmlDocument.LoadXml in ToXml accepts that.
        /// </summary>
        public string SaveXml(string sRootTag)
        {
            StringWriter aStringWriter = new StringWriter();
            XmlWriter aXmlWriter = XmlWriter.Create(aStringWriter);
            try
            {
                WriteXmlDocument(aXmlWriter, sRootTag);
                // The writer is flushed before the buffer is read, so no text is left behind in
                // the writer.
                aXmlWriter.Flush();
                aStringWriter.Flush();
                return aStringWriter.ToString();
            }
            finally
            {
                aStringWriter.Close();
            }
        }

        /// <summary>
        /// An empty string has no root element, so the read fails with an XmlException.
        /// </summary>
        public void LoadXml(string sXml)
        {
            if (sXml == null)
                throw new System.ArgumentNullException();

            StringReader aStringReader = new StringReader(sXml);
            XmlReaderSettings aSettings = new XmlReaderSettings();
            aSettings.IgnoreComments = true;
            aSettings.IgnoreProcessingInstructions = true;
            aSettings.IgnoreWhitespace = true;
            XmlReader aXmlReader = XmlReader.Create(aStringReader, aSettings);
            try
            {
                ReadXmlDocument(aXmlReader);
            }
            finally
            {
                aXmlReader.Close();
            }
        }

        /// <summary>
        /// Round-trips through SaveXml to build an in-memory DOM, with sRootTag in place of the
        /// default root name.
        /// </summary>
        public System.Xml.XmlDocument ToXml(string sRootTag)
        {
            string sSaveXml = this.SaveXml(sRootTag);
            System.Xml.XmlDocument aXmlDocument = new System.Xml.XmlDocument();
            aXmlDocument.LoadXml(sSaveXml);
            return aXmlDocument;
        }

        #endregion

        #region Protected Methods

        public void WriteXmlDocument(XmlWriter aXmlWriter)
        {
            WriteXmlDocument(aXmlWriter, m_sXmlRootTag);
        }

        public void WriteXmlDocument(XmlWriter aXmlWriter, string sRootTag)
        {
            aXmlWriter.WriteStartDocument();
            aXmlWriter.WriteStartElement(sRootTag);
            WriteXml(aXmlWriter);
            aXmlWriter.WriteEndElement();
            aXmlWriter.WriteEndDocument();
            aXmlWriter.Flush();
        }

        /// <summary>
        /// MoveToContent skips the declaration and lands on the root, whatever its name. A
        /// self-closing root has no end tag, so ReadEndElement then throws.
        /// </summary>
        public string ReadXmlDocument(XmlReader aXmlReader)
        {
            aXmlReader.MoveToContent();
            string sRootTag = aXmlReader.LocalName;
            aXmlReader.ReadStartElement();
            ReadXml(aXmlReader);
            aXmlReader.ReadEndElement();
            return sRootTag;
        }

        /// <summary>
        /// A null value writes nothing, while an empty string writes an empty element, so the two
        /// stay distinct when read back.
        /// </summary>
        protected void WriteXmlElement(XmlWriter aXmlWriter, string sTag, string sValue)
        {
            if (sValue == null)
                return;
            aXmlWriter.WriteElementString(sTag, sValue);
        }

        /// <summary>
        /// Returns null when the next element is not sTag, leaving that element for the next check;
        /// &lt;Tag/&gt; gives an empty string and &lt;Tag&gt;x&lt;/Tag&gt; gives "x".
        /// </summary>
        protected string ReadXmlElement(XmlReader aXmlReader, string sTag)
        {
            string sValue = null;
            if (aXmlReader.IsStartElement(sTag))
            {
                if (aXmlReader.IsEmptyElement)
                {
                    sValue = string.Empty;
                    aXmlReader.Read();
                }
                else
                    sValue = aXmlReader.ReadElementString();
            }
            return sValue;
        }

        #endregion
    }
}
