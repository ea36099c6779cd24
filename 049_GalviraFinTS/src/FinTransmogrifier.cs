using System;
using System.Xml;
using System.Text;
using System.Globalization; // CultureInfo
using System.IO; // MemoryStream, StreamWriter

using Galvira.Swift; // SwiftAmt, SwiftDate, SwiftTime

namespace Galvira.FinTS
{
    #region FinTransmogrifier

    /// <summary>Helper class to convert FinTS business segments between FinTS format and XML format.</summary>
    /// <example>
    /// This example demonstrates how to serialize an account balance request segment using a 
    /// <see cref="FinTransmogrifier"/>:
    /// <code>
    /// string sSyntax =
    /// 
    /// "&lt;seg t='HKSAL_Req_Klasse5' s='HKSAL' v='5' c='99' &gt;" +
    /// "  &lt;de t='Kontoverbindung' &gt;" +
    /// "    &lt;de t='Kontonummer' f='id' /&gt;" +
    /// "  &lt;/de&gt;" +
    /// "  &lt;de t='Alleskonten' f='jn' /&gt;" +
    /// "  &lt;de t='MaxAnzahlSaetze' f='num' m='0' /&gt;" +
    /// "  &lt;de t='SaldoGew' f='jn' m='0' /&gt;" +
    /// "&lt;/seg&gt;";
    /// 
    /// // Create a transmogrifier using the input syntax string.
    /// FinTransmogrifier aTransmogrifier = new FinTransmogrifier(sSyntax);
    ///  
    /// // Create an XML document containing an XML-format business segment.
    /// XmlDocument xmlSaldoRequest = new XmlDocument();
    /// xmlSaldoRequest.LoadXml(
    ///     "&lt;HKSAL_Req_Klasse5&gt;" +
    ///     " &lt;Kontoverbindung&gt;" +
    ///     "   &lt;Kontonummer&gt;3078934&lt;/Kontonummer&gt;" +
    ///     " &lt;/Kontoverbindung&gt;" +
    ///     " &lt;Alleskonten&gt;false&lt;/Alleskonten&gt;" +
    ///     " &lt;MaxAnzahlSaetze&gt;1&lt;/MaxAnzahlSaetze&gt;" +
    ///     " &lt;SaldoGew&gt;true&lt;/SaldoGew&gt;" +
    ///     "&lt;/HKSAL_Req_Klasse5&gt;");
    /// 
    /// // Transmogrify the XML-format KSAL segment into a FinTS-format elements, and display them.
    /// FinSegment aKSALseg = aTransmogrifier.Transmogrify(xmlSaldoRequest.DocumentElement);
    /// Console.WriteLine(aKSALseg.ToString());
    /// </code>
    /// </example>
    public class FinTransmogrifier
    {

        #region Overview

        // FinTS business segment transmogrification is syntax-driven. Each segment has an
        // associated syntax "map" that describes it in detail:
        //     <seg t='HKSAL_Req_Klasse5' s='HKSAL' v='5' c='90' >
        //       <de t='Kontoverbindung' >
        //         <de t='Kontonummer' f='id' />
        //       </de>
        //       <de t='Alleskonten' f='jn' />
        //       <de t='MaxAnzahlSaetze' f='num' m='0' />
        //       <de t='SaldoGew' f='jn' m='0' />
        //     </seg>
        //
        // _TransmogrifyElement converts between a FinDataElement and the text of an XmlElement,
        // based on the .f= format in the syntax map. For example:
        //     <de t='Alleskonten' f='jn' />		// jn ("Ja/Nein") is a boolean format
        //
        // Supported .f= formats values and their XML equivalents:
        //     an,txt,id,code,dig,ctr,cur,ccy,lang,email,uri	==>   string
        //     dta            				==>   string in the DTA character set
        //     num            				==>   integer
        //     lnum                 		==>   long integer
        //     float,wrt,val      			==>   decimal
        //     bin            				==>   base64-encoded binary data
        //     xml            				==>   embedded XML
        //     yn,jn          				==>   boolean ("true" or "false")
        //     dat,vdat    					==>   date (YYYYMMDD)
        //     tim            				==>   time
        //
        // A missing .f= attribute is a syntax error, an unknown one raises
        // SyntaxElementFormatUnknown.

        #endregion Overview

        #region Fields

        XmlElement m_xmlSyntax;
		
        string m_sSegmentTag;
        string m_sSegmentType;
        int m_nSegmentVersion;

        int m_nChallengeClass;
        string m_sChallengeParameter;

        int m_nVisualizationClass;

        #endregion Fields

        #region Properties

        /// <summary>The FinTS map for transmogrifying XML to FinTS.</summary>
        public XmlElement Syntax { get { return m_xmlSyntax; } }

        /// <summary>The FinTS business segment tag, i.e. "HKSAL_Req_Klasse5".</summary>
        /// <returns>FinSegment tag</returns>
        public string SegmentTag { get { return m_sSegmentTag; } }

        /// <summary>The FinTS business segment type, i.e. "HKSAL".</summary>
        /// <returns>FinSegment type</returns>
        public string SegmentType { get { return m_sSegmentType; } }

        /// <summary>The FinTS business segment version, i.e. 5 for HKSAL_Req_Klasse5.</summary>
        /// <returns>FinSegment version</returns>
        public int SegmentVersion { get { return m_nSegmentVersion; } }

        /// <summary>The FinTS business segment two-digit challenge class.</summary>
        /// <returns>Challenge class</returns>
        public int ChallengeClass { get { return m_nChallengeClass; } }

        /// <summary>Challenge class of the visualization data for the segment.</summary>
        /// <returns>Visualization class</returns>
        public int VisualizationClass { get { return m_nVisualizationClass; } }
        
        /// <summary>Challenge parameter returned by the latest call to Transmogrify.</summary>
        public string ChallengeParameter { get { return m_sChallengeParameter; } }

        #endregion Properties

        /// <summary>Constructor with syntax defined by XmlElement DOM object.</summary>
        /// <param name="xmlSyntax">Syntax element, must be of type 'seg'.</param>
        /// <exception cref="ArgumentNullException"><i>xmlSyntax</i> is <b>null</b>.</exception>
        /// <exception cref="FinTransmogrifierException">Bad syntax element.</exception>
        public FinTransmogrifier(XmlElement xmlSyntax)
        {
            if (xmlSyntax == null)
                throw new ArgumentNullException();

            _Init(xmlSyntax);
        }

        /// <summary>Constructor with syntax defined by string.</summary>
        /// <param name="sSyntax">Syntax element, must define a 'seg' XML element.</param>
        /// <exception cref="ArgumentNullException"><i>sSyntax</i> is <b>null</b>.</exception>
        /// <exception cref="FinTransmogrifierException">Bad syntax element.</exception>
        public FinTransmogrifier(string sSyntax)
        {
            if (sSyntax == null)
                throw new ArgumentNullException();

            XmlDocument xmlDocSyntax = new XmlDocument();
            xmlDocSyntax.LoadXml(sSyntax);

            XmlElement xmlSyntax = xmlDocSyntax.DocumentElement;
            _Init(xmlSyntax);
        }

        private void _Init(XmlElement xmlSyntax)
        {
            if (xmlSyntax.Name != "seg")
                throw new FinTransmogrifierException(FinTransmogrifierExceptionCode.BadSyntax);

            m_xmlSyntax = xmlSyntax;

            // The tag is the XML element name for orders and the key in the repository's tag map,
            // so it must be non-empty.
            m_sSegmentTag = _GetAttr(m_xmlSyntax, "t");
            if (m_sSegmentTag == null || m_sSegmentTag.Length == 0)
                throw new FinTransmogrifierException(FinTransmogrifierExceptionCode.BadSyntax);

            m_sSegmentType = _GetAttr(m_xmlSyntax, "s");
            // The type is limited to 1 to 6 characters.
            if (m_sSegmentType == null || m_sSegmentType.Length == 0 || m_sSegmentType.Length > 6)
                throw new FinTransmogrifierException(FinTransmogrifierExceptionCode.BadSyntax);

            m_nSegmentVersion = _GetIntAttr(m_xmlSyntax, "v", -1);
            // Versions are limited to 1 to 999, which always fits the three-digit ID built in the
            // repository.
            if (m_nSegmentVersion <= 0 || m_nSegmentVersion > 999)
                throw new FinTransmogrifierException(FinTransmogrifierExceptionCode.BadSyntax);

            // Defaults to 90 when c is absent. Both classes are limited to 0 to 99, so they stay
            // two digits.
            m_nChallengeClass = _GetIntAttr(m_xmlSyntax, "c", 90);
            if (m_nChallengeClass < 0 || m_nChallengeClass > 99)
                throw new FinTransmogrifierException(FinTransmogrifierExceptionCode.BadSyntax);            
            
            m_nVisualizationClass = _GetIntAttr(m_xmlSyntax, "z", 0);
            if (m_nVisualizationClass < 0 || m_nVisualizationClass > 99)
                throw new FinTransmogrifierException(FinTransmogrifierExceptionCode.BadSyntax);
        }

        /// <summary>Transmogrify an XmlElement into a FinSegment.</summary>
        /// <param name="xmlOrder">A business segment order, in XML format.</param>
        /// <returns>A FinTS business segment object.</returns>
        /// <exception cref="FinTransmogrifierException"> The XML and FinTS formats have a mismatch.</exception>
        public FinSegment Transmogrify(XmlElement xmlOrder)
        {
            if (xmlOrder == null)
                throw new ArgumentNullException();

            // The XML name may be the full segment tag or any prefix of it that ends just before
            // an underscore. For example, both "HKSAL_Req_Klasse5" and "HKSAL" match the tag
            // "HKSAL_Req_Klasse5".
            if (xmlOrder.Name != m_sSegmentTag && !m_sSegmentTag.StartsWith(xmlOrder.Name + "_"))
                throw new FinTransmogrifierException(FinTransmogrifierExceptionCode.SegmentMismatch);

            FinSegment aSegment = new FinSegment(m_sSegmentType, m_nSegmentVersion);
            // Reset before each conversion, so the property shows only a parameter found in this
            // order. If several elements carry p, the last one written wins.
            m_sChallengeParameter = null;

            // DEG numbering starts at 2 and GD numbering at 1. _SegmentToXml starts from the same
            // pair, so both directions address the same grid cells.
            int nDEG = 2;
            int nGD = 1;					// Initialize to one-based /now/, before we recurse.
            _XmlToSegment(m_xmlSyntax, xmlOrder, aSegment, ref nDEG, ref nGD);

            return aSegment;
        }

        /// <summary>Transmogrify a FinSegment into an XmlElement.</summary>
        /// <param name="aSegment">A business segment order, in FinTS format.</param>
        /// <returns>A business segment, formatted as an XML node.</returns>
        /// <exception cref="FinTransmogrifierException">The XML and FinTS formats have a mismatch.</exception>
        public XmlDocument Transmogrify(FinSegment aSegment)
        {
            if (aSegment == null)
                throw new ArgumentNullException();

            XmlDocument xmlDocOrder = new XmlDocument();
            Transmogrify(aSegment, xmlDocOrder);

            return xmlDocOrder;
        }

        /// <summary>Transmogrify a FinSegment into an XmlElement.</summary>
        /// <param name="aSegment">A business segment order, in FinTS format.</param>
        /// <param name="xmlParentNode">Parent node for the order.</param>
        /// <exception cref="FinTransmogrifierException">The XML and FinTS formats have a mismatch.</exception>
        public void Transmogrify(FinSegment aSegment, XmlNode xmlParentNode)
        {
            if (aSegment == null || xmlParentNode == null)
                throw new ArgumentNullException();

            if (aSegment.Type != m_sSegmentType || aSegment.Version != m_nSegmentVersion)
                throw new FinTransmogrifierException(FinTransmogrifierExceptionCode.SegmentMismatch);

            int nDEG = 2;
            int nGD = 1;
            _SegmentToXml(m_xmlSyntax, xmlParentNode, aSegment, ref nDEG, ref nGD);
        }

        /// <param name="xmlSyntax">The FinTS syntax map for the business segment (i.e. "HKKAZ_Req_DatumVonBis_Klasse5").</param>
        /// <param name="xmlData">XML-based business segment data.</param>
        /// <param name="aSegment">FinTS business segment that receives the data elements.</param>
        /// <param name="nDEG">FinTS DEG index value.</param>
        /// <param name="nGD">FinTS GD index value.</param>
        /// <exception cref="FinTransmogrifierException">The transmogrification process failed.</exception>
        private void _XmlToSegment(XmlElement xmlSyntax, XmlElement xmlData, FinSegment aSegment, ref int nDEG, ref int nGD)
        {
            // Process a "deg", "gdg", or "seg" element.

            if (xmlSyntax.Name == "seg" || xmlSyntax.Name == "deg" || xmlSyntax.Name == "gdg")
            {
                // Each syntax child takes one or more grid positions, in document order.
                // Reordering children in the map changes which DEG/GD each value lands in.
                foreach (XmlElement xmlElement in xmlSyntax)
                {
                    string sName = _GetAttr(xmlElement, "t");
                    if (sName == null)
                        throw new FinTransmogrifierException(FinTransmogrifierExceptionCode.BadSyntax);

                    // GetElementsByTagName searches all descendants, not just direct children.
                    // Counts and matches therefore include same-named elements nested deeper in
                    // the order.
                    XmlNodeList aNodeList = xmlData.GetElementsByTagName(sName);

                    // Check if we have the minimum number of elements in this node list.

                    int nMin = _GetIntAttr(xmlElement, "m", 1);
                    // m and n bound how often the element occurs, defaulting to exactly once. They
                    // are separate from a and b on a de, which bound its length.
                    int nMax = _GetIntAttr(xmlElement, "n", 1);

                    if (aNodeList.Count < nMin)
                        throw new FinTransmogrifierException(FinTransmogrifierExceptionCode.TooFewElements, nDEG, nGD);

                    if (aNodeList.Count > nMax)
                        throw new FinTransmogrifierException(FinTransmogrifierExceptionCode.TooManyElements, nDEG, nGD);

                    foreach (XmlElement xmlItem in aNodeList)
                    {
                        _XmlToSegment(xmlElement, xmlItem, aSegment, ref nDEG, ref nGD);

                        // A gdg does not advance the counters itself. Its own children already
                        // moved DEG or GD while being written.
                        if (xmlElement.Name != "gdg")
                        {
                            // Directly under the segment, or in a gdg directly under it, each child
                            // is a whole DEG, so the next one starts at GD 1. Otherwise only the GD
                            // position moves.
                            if (xmlSyntax.Name == "seg" || (xmlSyntax.Name == "gdg" && xmlSyntax.ParentNode.Name == "seg"))
                            {
                                nDEG++;
                                nGD = 1;
                            }
                            else
                            {
                                nGD++;
                            }
                        }
                    }

                    // Short-circuit the instance when it doesn't exist.
                    if (aNodeList.Count == 0)
                    {
                        if (xmlSyntax.Name == "seg" || (xmlSyntax.Name == "gdg" && xmlSyntax.ParentNode.Name == "seg"))
                        {
                            nDEG++;
                            nGD = 1;
                        }
                        else
                        {
                            nGD++;
                        }
                    }
                }
            }

            // Process a "de" element.

            else if (xmlSyntax.Name == "de")
            {
                string sFormat = _GetAttr(xmlSyntax, "f");
                // a and b are length bounds on the converted element, defaulting to 1 and
                // unlimited. A negative value or a greater than b is rejected as bad syntax.
                int nMin = _GetIntAttr(xmlSyntax, "a", 1);
                int nMax = _GetIntAttr(xmlSyntax, "b", int.MaxValue);

                // Verify that the syntax is valid.
                if (sFormat == null || nMin < 0 || nMax < 0 || nMin > nMax)
                    throw new FinTransmogrifierException(FinTransmogrifierExceptionCode.BadSyntax);

                // Pick up the XML data for the element.

                string sElementData;
                // For xml, the markup inside the element is taken as the payload. Every other
                // format uses only the concatenated text.
                if (sFormat == "xml")
                {
                    sElementData = xmlData.InnerXml;
                }
                else
                {
                    sElementData = xmlData.InnerText;
                }

                // Transmogrify the XML element into a FinTS element.

                FinDataElement aFinElement = _TransmogrifyElement(sElementData, sFormat);

                // Check length constraints.

                if (aFinElement.Length < nMin)
                    throw new FinTransmogrifierException(FinTransmogrifierExceptionCode.ElementTooShort, nDEG, nGD);

                if (aFinElement.Length > nMax)
                    throw new FinTransmogrifierException(FinTransmogrifierExceptionCode.ElementTooLong, nDEG, nGD);

                // Dump the FinTS element into the DEG/GD grid.

                aSegment[nDEG, nGD] = aFinElement;

                // Handle noting the challenge parameter, if any.

                if (_GetIntAttr(xmlSyntax, "p", 0) != 0)
                {
                    // Any nonzero p marks the challenge parameter. Its string form is kept for
                    // ChallengeParameter.
                    m_sChallengeParameter = aFinElement.StringData;
                }
            }

            // Not a known syntax tag!

            else
            {
                throw new FinTransmogrifierException(FinTransmogrifierExceptionCode.BadSyntax);
            }
        }

        /// <summary>Transmogrifies FinTS data elements into an XML format business segment, 
        /// using the syntax map provided in xmlSyntax</summary>
        /// <param name="xmlSyntax">The syntax element map.</param>
        /// <param name="aSegment">The segment in FinTS format.</param>
        /// <param name="xmlParentNode">Parent node for gdg's and de's being added to the tree.</param>
        /// <param name="nDEG">DEG index value.</param>
        /// <param name="nGD">GD index.</param>
        /// <exception cref="FinTransmogrifierException">The transmogrification process failed.</exception>
        private void _SegmentToXml(XmlElement xmlSyntax, XmlNode xmlParentNode, FinSegment aSegment, ref int nDEG, ref int nGD)
        {
            // Get the name of the element.

            string sName = _GetAttr(xmlSyntax, "t");
            if (sName == null)
            {
                throw new FinTransmogrifierException(FinTransmogrifierExceptionCode.BadSyntax);
            }

            // Walk the list of GDs for a given DEG, counting GDs along the way.

            if (xmlSyntax.Name == "seg" || xmlSyntax.Name == "deg" || xmlSyntax.Name == "gdg")
            {
                // The container element is created up front but only attached if something was
                // written into it. Empty optional groups leave no trace in the output.
                XmlElement xmlGD = _CreateElement(xmlParentNode, sName);

                foreach (XmlElement xmlElement in xmlSyntax)
                {
                    int nMin = _GetIntAttr(xmlElement, "m", 1);
                    int nMax = _GetIntAttr(xmlElement, "n", 1);

                    // Tries up to n instances. The first m of them must exist, otherwise
                    // TooFewElements is raised at the current position.
                    for (int nMaxCount = 0; nMaxCount < nMax; nMaxCount++)
                    {
                        bool bExists;
                        int nChildElementCount = 0;

                        switch (xmlElement.Name)
                        {
                            case "de":
                                bExists = aSegment.ElementExists(nDEG, nGD);
                                break;

                            case "deg":
                                // A deg counts as present when the segment holds at least one GD
                                // at the current DEG.
                                bExists = aSegment.MaxGD(nDEG) > 0;
                                break;

                            case "gdg":
                                // For GDG, peek ahead to see if any of the elements it contains actually exist. 
                                // Some elements within gdg's may be optional, leading to -n- not having the requisite
                                // number of elements. We don't want to throw an error when we haven't actually seen any 
                                // of the GD elements.

                                bExists = false;

                                // The lookahead covers as many positions as the gdg has child
                                // nodes. Under a segment these are successive DEGs, under a deg
                                // successive GDs.
                                nChildElementCount = xmlElement.ChildNodes.Count;
                                for (int nChildElement = 0; !bExists && nChildElement < nChildElementCount; nChildElement++)
                                {
                                    switch (xmlSyntax.Name)
                                    {
                                        case "seg":
                                            // Any populated DEG in the gdg's range makes the whole
                                            // group count as present.
                                            bExists = aSegment.MaxGD(nDEG + nChildElement) > 0;
                                            break;

                                        case "deg":
                                            bExists = aSegment.ElementExists(nDEG, nGD + nChildElement);
                                            break;
                                    }
                                }
                                break;

                            default:
                                throw new FinTransmogrifierException(FinTransmogrifierExceptionCode.BadSyntax);
                        }

                        if (bExists)
                        {
                            _SegmentToXml(xmlElement, xmlGD, aSegment, ref nDEG, ref nGD);
                        }
                        else
                        {
                            if (nMaxCount < nMin)
                            {
                                throw new FinTransmogrifierException(FinTransmogrifierExceptionCode.TooFewElements, nDEG, nGD);
                            }
                        }

                        // Since GDG syntax may contain more than one GD instance per, we need to advance the GD pointer
                        // for the next GDG element in the syntax.

                        if (xmlElement.Name == "gdg")
                        {
                            // A gdg that is absent skips the same number of positions its children
                            // would have used. This keeps the following syntax elements aligned
                            // with the grid.
                            if (!bExists)
                            {
                                switch (xmlSyntax.Name)
                                {
                                    case "seg":
                                        // For example, an absent gdg with 3 children at DEG 4
                                        // moves the next element to DEG 7.
                                        nDEG += nChildElementCount;
                                        break;

                                    case "deg":
                                        nGD += nChildElementCount;
                                        break;
                                }
                            }
                        }
                        else
                        {
                            switch (xmlSyntax.Name)
                            {
                                case "seg":
                                    nDEG++;
                                    nGD = 1;
                                    break;

                                case "deg":
                                    nGD++;
                                    break;

                                case "gdg":
                                    // A gdg's children move along the axis of the gdg's own
                                    // parent: a new DEG under a segment, the next GD otherwise.
                                    if (xmlSyntax.ParentNode.Name == "seg")
                                    {
                                        nDEG++;
                                        nGD = 1;
                                    }
                                    else
                                    {
                                        nGD++;
                                    }
                                    break;
                            }
                        }

                        // Once an instance is missing for the last child outside a gdg, further
                        // repeats are not tried. Inside a gdg, all n instances are still stepped
                        // through.
                        if (!bExists && xmlSyntax.Name != "gdg" && xmlElement.NextSibling == null)
                            break;
                    }

                    // If this node isn't childless, add it to the tree.

                    if (xmlGD.HasChildNodes)
                    {
                        xmlParentNode.AppendChild(xmlGD);
                    }
                }
            }

            // Process a "de" element.

            else if (xmlSyntax.Name == "de")
            {
                // Grab the required attributes off the node.

                string sFormat = _GetAttr(xmlSyntax, "f");
                int nMin = _GetIntAttr(xmlSyntax, "a", 1);
                int nMax = _GetIntAttr(xmlSyntax, "b", int.MaxValue);

                // Validate the syntax.

                if (sFormat == null || nMin < 0 || nMax < 0 || nMin > nMax)
                    throw new FinTransmogrifierException(FinTransmogrifierExceptionCode.BadSyntax);

                // Locate the specified element within the segment.

                FinDataElement aFinElement = aSegment[nDEG, nGD];

                // Verify it. A missing element is acceptable, the server chose not to include it.

                if (aFinElement != null)
                {
                    // Check length constraints.

                    if (aFinElement.Length < nMin)
                        throw new FinTransmogrifierException(FinTransmogrifierExceptionCode.ElementTooShort, nDEG, nGD);

                    if (aFinElement.Length > nMax)
                        throw new FinTransmogrifierException(FinTransmogrifierExceptionCode.ElementTooLong, nDEG, nGD);

                    // The element is created in the parent's document, so it can be appended to
                    // that tree.
                    XmlElement xmlElement = _CreateElement(xmlParentNode, sName);

                    string sElementData = _TransmogrifyElement(aFinElement, sFormat);

                    // For xml, the payload's root element markup becomes child nodes here, not
                    // escaped text.
                    if (sFormat == "xml")
                    {
                        // If we're outputting XML, treat the RES order payload as a 
                        // sequence of XML elements to append to the element we've just
                        // added:

                        xmlElement.InnerXml = sElementData;
                    }
                    else
                    {
                        xmlElement.InnerText = sElementData;
                    }

                    xmlParentNode.AppendChild(xmlElement);
                }
            }

            // Not a known syntax tag ==> something's wrong badly!

            else
            {
                throw new FinTransmogrifierException(FinTransmogrifierExceptionCode.BadSyntax);
            }
        }

        private string _GetAttr(XmlElement xmlElement, string sAttrName)
        {
            XmlAttribute xmlAttr = xmlElement.Attributes[sAttrName];
            if (xmlAttr != null)
                return xmlAttr.Value;
            else
                return null;
        }

        private int _GetIntAttr(XmlElement xmlElement, string sAttrName, int nDefault)
        {
            XmlAttribute xmlAttr = xmlElement.Attributes[sAttrName];
            if (xmlAttr != null)
            {
                try
                {
                    // int.Parse rejects empty or non-numeric text and out-of-range values. Both
                    // are reported as bad syntax instead of leaking parse exceptions.
                    return int.Parse(xmlAttr.Value);
                }
                catch (FormatException ex)
                {
                    throw new FinTransmogrifierException(FinTransmogrifierExceptionCode.BadSyntax, null, ex);
                }
                catch (OverflowException ex)
                {
                    throw new FinTransmogrifierException(FinTransmogrifierExceptionCode.BadSyntax, null, ex);
                }
            }
            else
            {
                return nDefault;
            }
        }

        private XmlElement _CreateElement(XmlNode xmlRefNode, string sName)
        {
            XmlDocument xmlDoc = xmlRefNode.OwnerDocument;
            if (xmlDoc == null)
            {
                // A node without an owner document is the document itself, as when
                // Transmogrify(FinSegment) passes a fresh XmlDocument.
                xmlDoc = (XmlDocument)xmlRefNode;
            }

            return xmlDoc.CreateElement(sName);
        }

        private FinDataElement _TransmogrifyElement(string sElementData, string sFormat)
        {
            FinDataElement de;

            try
            {
                switch (sFormat)
                {
                    case "an":
                    case "txt":
                    case "id":
                    case "code":
                    case "dig":
                    case "ctr":
                    case "cur":
                    case "ccy":
                    case "lang":
                    case "email":
                    case "uri":
                        de = new FinDataElement(sElementData);
                        break;

                    case "dta":
                        // The value is passed through FinConvert.ToDta before it is stored.
                        de = new FinDataElement(FinConvert.ToDta(sElementData, true));
                        break;

                    case "num":
                        // int.Parse uses the current culture. Text that does not parse surfaces as
                        // ElementFormat through the catch below.
                        de = new FinDataElement(int.Parse(sElementData));
                        break;

                    case "lnum":
                        de = new FinDataElement(long.Parse(sElementData));
                        break;

                    case "float":
                    case "wrt":
                    case "val":
                        de = new FinDataElement(SwiftAmt.Parse(sElementData));
                        break;

                    case "bin":
                        de = new FinDataElement(Convert.FromBase64String(sElementData));
                        break;

                    case "xml":
                        // The element data is the XML payload itself.
                        XmlDocument xmlPayloadDoc = new XmlDocument();
                        // With no resolver, external DTDs and entities in the payload are not
                        // fetched while loading.
                        xmlPayloadDoc.XmlResolver = null;
                        xmlPayloadDoc.LoadXml(sElementData);
                        // The payload is stored as the bytes XmlDocument.Save writes, including
                        // its XML declaration.
                        de = new FinDataElement(this._XmlDocumentToBytes(xmlPayloadDoc));
                        break;

                    case "jn":
                    case "yn":
                        bool bData;

                        // Only the exact lowercase strings are accepted. "True", "1" or
                        // surrounding whitespace raise ElementFormat.
                        if (sElementData == "true")
                            bData = true;
                        else if (sElementData == "false")
                            bData = false;
                        else
                            throw new FinTransmogrifierException(FinTransmogrifierExceptionCode.ElementFormat);

                        de = new FinDataElement(bData);
                        break;

                    case "dat":
                    case "vdat":
                        de = new FinDataElement(SwiftDate.Parse(sElementData, SwiftDateFormat.YYYYMMDD));
                        break;

                    case "tim":
                        de = new FinDataElement(SwiftTime.Parse(sElementData));
                        break;

                    default:
                        // The format name is compared exactly and case-sensitively. Unlisted or
                        // differently cased names end up here.
                        throw new FinTransmogrifierException(FinTransmogrifierExceptionCode.SyntaxElementFormatUnknown);
                }
            }
            catch (FormatException ex)
            {
                throw new FinTransmogrifierException(FinTransmogrifierExceptionCode.ElementFormat, null, ex);
            }
            catch (OverflowException ex)
            {
                throw new FinTransmogrifierException(FinTransmogrifierExceptionCode.ElementFormat, null, ex);
            }
            catch (ArgumentOutOfRangeException ex)
            {
                throw new FinTransmogrifierException(FinTransmogrifierExceptionCode.ElementFormat, null, ex);
            }

            return de;
        }

        private string _TransmogrifyElement(FinDataElement de, string sFormat)
        {
            string sElement;
            try
            {
                switch (sFormat)
                {
                    case "an":
                    case "txt":
                    case "id":
                    case "code":
                    case "dig":
                    case "ctr":
                    case "cur":
                    case "ccy":
                    case "lang":
                    case "email":
                    case "uri":
                        sElement = de.StringData;
                        break;

                    case "dta":
                        sElement = de.DtaData;
                        break;

                    case "num":
                        sElement = de.IntegerData.ToString();
                        break;

                    case "lnum":
                        sElement = de.LongIntegerData.ToString();
                        break;

                    case "float":
                    case "wrt":
                    case "val":
                        // Decimal values are written with '.' as the separator.
                        sElement = SwiftAmt.Format(de.DecimalData, '.', -1);
                        break;

                    case "bin":
                        sElement = Convert.ToBase64String(de.BinaryDataArray, de.BinaryDataOffset, de.BinaryDataLength);
                        break;

                    case "xml":
                        // Only the root element's OuterXml is returned, so the stored declaration
                        // does not appear in the output.
                        sElement = _BytesToXmlDocument(de.BinaryDataArray, de.BinaryDataOffset, de.BinaryDataLength).DocumentElement.OuterXml;
                        break;

                    case "jn":
                    case "yn":
                        sElement = de.BoolData ? "true" : "false";
                        break;

                    case "dat":
                    case "vdat":
                        sElement = de.DateData.ToString(SwiftDateFormat.YYYYMMDD);
                        break;

                    case "tim":
                        sElement = de.TimeData.ToString(true);
                        break;

                    default:
                        throw new FinTransmogrifierException(FinTransmogrifierExceptionCode.SyntaxElementFormatUnknown);
                }
            }
            catch (FormatException ex)
            {
                throw new FinTransmogrifierException(FinTransmogrifierExceptionCode.ElementFormat, null, ex);
            }
            catch (OverflowException ex)
            {
                throw new FinTransmogrifierException(FinTransmogrifierExceptionCode.ElementFormat, null, ex);
            }
            catch (ArgumentOutOfRangeException ex)
            {
                throw new FinTransmogrifierException(FinTransmogrifierExceptionCode.ElementFormat, null, ex);
            }

            return sElement;
		}

        private byte[] _XmlDocumentToBytes(XmlDocument aXmlDocument)
        {
            byte[] vb = null;

            using (MemoryStream stream = new MemoryStream(4000))
            {
                aXmlDocument.Save(stream);
                stream.Flush();
                // ToArray copies just the written bytes, not the 4000-byte initial buffer.
                vb = stream.ToArray();
            }

            return vb;
        }

        private XmlDocument _BytesToXmlDocument(byte[] vb, int nOffset, int nLength)
        {
            XmlDocument aXmlDocument = new XmlDocument();
            aXmlDocument.XmlResolver = null;

            // Reads only the element's slice of the shared array, from nOffset for nLength bytes.
            using (MemoryStream stream = new MemoryStream(vb, nOffset, nLength))
            {
                aXmlDocument.Load(stream);
            }

            return aXmlDocument;
        }
    }

    #endregion FinTransmogrifier

    #region FinTransmogrifierException

    /// <summary>
    /// Carries a code and, for positional checks, the DEG/GD where the check failed. DEG and GD
    /// stay 0 when no position was given.
    /// </summary>
    public class FinTransmogrifierException : Exception
    {
        #region Fields

        private FinTransmogrifierExceptionCode m_nCode;
        private int m_nDEG = 0;
        private int m_nGD = 0;
        
        #endregion Fields

        #region Constructors

        public FinTransmogrifierException(FinTransmogrifierExceptionCode nCode)
        {
            m_nCode = nCode;
        }

        public FinTransmogrifierException(FinTransmogrifierExceptionCode nCode, int nDEG, int nGD)
        {
            m_nCode = nCode;
            m_nDEG = nDEG;
            m_nGD = nGD;
        }

        public FinTransmogrifierException(FinTransmogrifierExceptionCode nCode, string sMessage)
            : base(sMessage)
        {
            m_nCode = nCode;
        }

        public FinTransmogrifierException(FinTransmogrifierExceptionCode nCode, string sMessage, Exception aInnerException)
            : base(sMessage, aInnerException)
        {
            m_nCode = nCode;
        }

        #endregion Constructors
        
        #region Properties

        public FinTransmogrifierExceptionCode Code { get { return m_nCode; } }

        public int DEG { get { return m_nDEG; } }

        public int GD { get { return m_nGD; } }

        #endregion Properties

        #region Methods

        public override string ToString()
        {
            StringBuilder aBuilder = new StringBuilder(1000);
            aBuilder.Append("FinTransmogrifierException\r\n");
            aBuilder.Append("FinTransmogrifierExceptionCode: ");
            aBuilder.Append(m_nCode.ToString());
            aBuilder.Append("\r\n");
            // Always printed, so "0,0" means no position was recorded.
            aBuilder.Append(string.Format("DEG,GD: {0},{1}\r\n", m_nDEG, m_nGD));
            aBuilder.Append("\r\n");
            aBuilder.Append(base.ToString());
            return aBuilder.ToString();
        }

        #endregion Methods
    }

    #endregion FinTransmogrifierException

    #region FinTransmogrifierRepository

    /// <summary>A repository of one or more <see cref="FinTransmogrifier"/>s, from which
    /// you can request a transmogrifier for a specific segment type, or the transmogrifier
    /// for translating from an XML order tag to a FinTS segment type.</summary>
    public class FinTransmogrifierRepository
    {
        /// <summary>Constructor.</summary>
        public FinTransmogrifierRepository()
        {
        }

        /// <summary>Load transmogrifier syntax from file.</summary>
        /// <param name="sFilename">The path of the file defining the syntax.</param>
        /// <exception cref="ArgumentNullException"><i>sFilename</i> is <b>null</b>.</exception>
        public void Load(string sFilename)
        {
            if (sFilename == null)
                throw new ArgumentNullException();

            XmlDocument xmlSyntaxFile = new XmlDocument();
            xmlSyntaxFile.Load(sFilename);
            _AddSyntaxFile(xmlSyntaxFile);
        }

        /// <summary>Load transmogrifier syntax from stream.</summary>
        /// <param name="aStream">The stream containing the syntax.</param>
        /// <exception cref="ArgumentNullException"><i>aStream</i> is <b>null</b>.</exception>
        public void Load(Stream aStream)
        {
            if (aStream == null)
                throw new ArgumentNullException();

            XmlDocument xmlSyntaxFile = new XmlDocument();
            xmlSyntaxFile.Load(aStream);
            _AddSyntaxFile(xmlSyntaxFile);
        }

        /// <summary>Adds the syntax of one segment to the repository.</summary>
        /// <param name="xmlSyntax">A syntax defining an individual segment.</param>
        public void Add(XmlElement xmlSyntax)
        {
            FinTransmogrifier aTransmogrifier = new FinTransmogrifier(xmlSyntax);
            // For example, type "HKSAL" with version 5 gives the ID "HKSAL005".
            string sSegmentID = _BuildSegmentID(aTransmogrifier.SegmentType, aTransmogrifier.SegmentVersion);
            // Hashtable.Add throws on a duplicate key. Each tag, and each type-and-version pair,
            // may be added only once.
            m_aSegmentTagMap.Add(aTransmogrifier.SegmentTag, aTransmogrifier);
            m_aSegmentIDMap.Add(sSegmentID, aTransmogrifier);
        }

        /// <summary>Returns the collection of <see cref="FinTransmogrifier"/>s in the repository.</summary>
        public System.Collections.ICollection Transmogrifiers { get { return m_aSegmentTagMap.Values; } }

        /// <summary>Returns the <see cref="FinTransmogrifier"/> for translating a segment of a specific type.</summary>
        /// <param name="sSegmentType">The segment type, i.e. "HKSAL".</param>
        /// <param name="nSegmentVersion">The segment version.</param>
        /// <returns>The FinTransmogrifier instance, or <b>null</b>.</returns>
        public FinTransmogrifier FindTransmogrifier(string sSegmentType, int nSegmentVersion)
        {
            string sSegmentID = _BuildSegmentID(sSegmentType, nSegmentVersion);
            // The Hashtable indexer yields null for an unknown key, which is passed straight back.
            return (FinTransmogrifier)m_aSegmentIDMap[sSegmentID];
        }

        /// <summary>Returns the <see cref="FinTransmogrifier"/> for translating a segment with the given tag.</summary>
        /// <param name="sSegmentTag">A segment tag, such as "HKKAZ_Req_Klasse99".</param>
        /// <returns>The FinTransmogrifier instance, or <b>null</b>.</returns>
        public FinTransmogrifier FindTransmogrifier(string sSegmentTag)
        {
            return (FinTransmogrifier)m_aSegmentTagMap[sSegmentTag];
        }

        /// <summary>Returns the segment type of the business segment for the given order.</summary>
        /// <param name="sOrderTag">An order tag, such as "HKKAZ". This is the XML tag appearing
        /// in the message payload.</param>
        /// <returns>The segment type, such as "HKKAZ".</returns>
        public string FindSegmentType(string sOrderTag)
        {
            if (sOrderTag == null)
                throw new ArgumentNullException();

            // The trailing underscore stops "HKSA" from matching tags that begin with "HKSAL".
            sOrderTag += "_";

            // Hashtable enumeration order is unspecified. When several request tags share the
            // prefix, which type is returned is not fixed.
            foreach (FinTransmogrifier tr in m_aSegmentTagMap.Values)
            {
                string sSegmentTag = tr.SegmentTag;
                if (sSegmentTag.StartsWith(sOrderTag) && (sSegmentTag.EndsWith("_Req") || sSegmentTag.Contains("_Req_")))
                    return tr.SegmentType;
            }

            // Null when no tag both starts with the order tag plus "_" and is a "_Req" tag.
            return null;
        }

        /// <summary>Transmogrify an XmlElement into a FinSegment.</summary>
        /// <param name="xmlOrder">A business segment order, in XML format.</param>
        /// <returns>A FinTS business segment object.</returns>
        /// <exception cref="FinTransmogrifierException"> The XML and FinTS formats have a mismatch.</exception>
        public FinSegment Transmogrify(XmlElement xmlOrder)
        {
            if (xmlOrder == null)
                throw new ArgumentNullException();

            // The order's element name must equal a full segment tag here. The prefix form
            // accepted by FinTransmogrifier.Transmogrify is not looked up.
            string sTransmogrifierKey = xmlOrder.Name;
            FinTransmogrifier aTransmogrifier = this.FindTransmogrifier(sTransmogrifierKey);
            // An order with no registered converter raises InvalidOperationException, not a
            // FinTransmogrifierException.
            if (aTransmogrifier == null)
                throw new InvalidOperationException();

            return aTransmogrifier.Transmogrify(xmlOrder);
        }

        /// <summary>Transmogrify a FinSegment into an XmlElement.</summary>
        /// <param name="aSegment">A business segment order, in FinTS format.</param>
        /// <returns>A business segment, formatted as an XML node.</returns>
        /// <exception cref="FinTransmogrifierException">The XML and FinTS formats have a mismatch.</exception>
        public XmlDocument Transmogrify(FinSegment aSegment)
        {
            if (aSegment == null)
                throw new ArgumentNullException();

            FinTransmogrifier aTransmogrifier = this.FindTransmogrifier(aSegment.Type, aSegment.Version);
            if (aTransmogrifier == null)
                throw new InvalidOperationException();

            return aTransmogrifier.Transmogrify(aSegment);
        }

        /// <summary>Transmogrify a FinSegment into an XmlElement.</summary>
        /// <param name="aSegment">A business segment order, in FinTS format.</param>
        /// <param name="xmlParentNode">Parent node for the order.</param>
        /// <exception cref="FinTransmogrifierException">The XML and FinTS formats have a mismatch.</exception>
        public void Transmogrify(FinSegment aSegment, XmlNode xmlParentNode)
        {
            if (aSegment == null || xmlParentNode == null)
                throw new ArgumentNullException();

            FinTransmogrifier aTransmogrifier = this.FindTransmogrifier(aSegment.Type, aSegment.Version);
            if (aTransmogrifier == null)
                throw new InvalidOperationException();

            aTransmogrifier.Transmogrify(aSegment, xmlParentNode);
        }

        private void _AddSyntaxFile(XmlDocument xmlSyntaxFile)
        {
            // Only element children of the root are registered. Comments and text between segment
            // definitions are skipped.
            foreach (XmlNode xmlNode in xmlSyntaxFile.DocumentElement.ChildNodes)
            {
                if (xmlNode is XmlElement)
                    this.Add((XmlElement)xmlNode);
            }
        }

        private string _BuildSegmentID(string sSegmentType, int nSegmentVersion)
        {
            // The version is zero-padded to three digits, so version 5 and "005" produce the same
            // key.
            return string.Format("{0}{1:D3}", sSegmentType, nSegmentVersion);
        }

        #region Data

        /// <summary>
        /// One map is keyed by segment tag, the other by type plus three-digit version. Each
        /// converter is stored in both.
        /// </summary>
        private System.Collections.Hashtable m_aSegmentTagMap = new System.Collections.Hashtable();
        private System.Collections.Hashtable m_aSegmentIDMap = new System.Collections.Hashtable();

        #endregion Data
    }

    #endregion FinTransmogrifierRepository
}
