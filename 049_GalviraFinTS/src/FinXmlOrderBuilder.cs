/*
 * Creates FinXmlOrder objects from XML orders and answers questions about a contact's bank
 * parameter data (BPD). Order tags ending in "_Req" are looked up directly in the repository;
 * other tags go through _GetTransmogrifier, which picks the highest version among request
 * transmogrifiers whose parameter segment the BPD holds in that same version, and caches the
 * choice per tag. The BPD is converted to XML once, with HIBPA through a fixed version 2 or 3
 * description and other segments through the repository. BankParamDataXml and GetOrderParameter
 * both reuse that document.
 */
using System;
using System.Collections;
using System.Resources;
using System.Xml;

using Galvira.Swift;


namespace Galvira.FinTS {
	/// <summary>
	/// Mit diesem Objekt lassen sich FinTS-Aufträge auf Basis von XML-Daten erstellen,
	/// sowie Parameter von Banken auslesen, die in einem Kontakt unterstützt werden.
	/// </summary>
	public class FinXmlOrderBuilder {

		#region Private Felder

		private FinTransmogrifierRepository
			m_aTransmogrifierRepository;

		/// <summary>
		/// Built on first use by BankParamDataXml or GetOrderParameter and kept afterwards.
		/// </summary>
		private XmlDocument
			m_xmlBankParamData;

		/// <summary>
		/// Maps an order tag to the transmogrifier _GetTransmogrifier chose; only successful
		/// lookups are stored.
		/// </summary>
		private Hashtable
			m_aOrderTagMap = new Hashtable();
		
		private FinContact
			m_aContact;
		
		#endregion
		
		#region Konstruktor

		/// <summary>
		/// Erstellt einen neuen Order-Builder, der Aufträge für den angegebenen
		/// Kontakt verarbeitet.
		/// </summary>
		public FinXmlOrderBuilder (FinContact aContact, FinTransmogrifierRepository aTransmogrifierRepository) {

			if (aContact == null || aTransmogrifierRepository == null) {
				throw new ArgumentNullException();
			} 

			m_aContact				= aContact;
			m_aTransmogrifierRepository		= aTransmogrifierRepository;
		}
		
		#endregion
		
		#region Public Methoden

		/// <summary>
		/// Erstellt einen Auftrag auf Basis eines XML-kodierten Auftrags.
		/// </summary>
		public FinXmlOrder Build (XmlElement xmlOrder) {

			if (xmlOrder == null) {
				throw new ArgumentNullException();
			}

			string					sOrderTag;

			// Name is the qualified name, so a prefix becomes part of the tag.
			sOrderTag = xmlOrder.Name;

			FinTransmogrifier		aOrderTransmogrifier = null;
			FinTransmogrifier		aResponseTransmogrifier = null;

			// A "_Req" tag names a transmogrifier directly and skips the BPD check and the cache;
			// any other tag is resolved against the contact's BPD.
			if (sOrderTag.EndsWith ("_Req")) {

			   aOrderTransmogrifier = m_aTransmogrifierRepository.FindTransmogrifier (sOrderTag);

				if (aOrderTransmogrifier == null) {
					throw new InvalidOperationException();
				}

			} else {

				aOrderTransmogrifier = _GetTransmogrifier (sOrderTag);

				if (aOrderTransmogrifier == null) {
					throw new InvalidOperationException();
				}
			}

			string					sOrderSegTag;
			string					sRespTag;

			sOrderSegTag = aOrderTransmogrifier.SegmentTag;
			// Swaps the last four characters for "_Resp"; e.g. "Transfer_Req" gives
			// "Transfer_Resp".
			sRespTag = sOrderSegTag.Substring (0, sOrderSegTag.Length - 4) + "_Resp";			

			// May be null; the order is then built without response conversion.
			aResponseTransmogrifier = m_aTransmogrifierRepository.FindTransmogrifier (sRespTag);
			
			return new FinXmlOrder (xmlOrder, aOrderTransmogrifier, aResponseTransmogrifier);
		}


		/// <summary>
		/// Erstellt einen Auftrag auf Basis eines XML-kodierten Auftrags und einem
		/// alternativen Tag für die Antwortdaten.
		/// </summary>
		public FinXmlOrder Build (XmlElement xmlOrder, string sResponseTag) {

			if (xmlOrder == null) {
				throw new ArgumentNullException();
			}

			string					sOrderTag;

			sOrderTag = xmlOrder.Name;

			FinTransmogrifier		aOrderTransmogrifier = null;
			FinTransmogrifier		aResponseTransmogrifier = null;

			// Here the tag must always match the repository directly; there is no BPD-based
			// resolution.
			aOrderTransmogrifier = m_aTransmogrifierRepository.FindTransmogrifier (sOrderTag);

			if (aOrderTransmogrifier == null) {
				throw new InvalidOperationException();
			}

			// A null response tag means no response conversion, but a tag that is given and not
			// found throws.
			if (sResponseTag != null) {

				aResponseTransmogrifier = m_aTransmogrifierRepository.FindTransmogrifier (sResponseTag);
			
				if (aResponseTransmogrifier == null) {
					throw new InvalidOperationException();
				}
			}

			return new FinXmlOrder (xmlOrder, aOrderTransmogrifier, aResponseTransmogrifier);
		}


		/// <summary>
		/// Die Bankparameterdaten, die in XML kodiert sind.
		/// </summary>
		public XmlDocument BankParamDataXml {
			get {
				if (m_xmlBankParamData == null) {
					// The first read converts the BPD; later reads return the same document.
					m_xmlBankParamData = _TransmogrifyBPD (m_aContact.BPD, m_aTransmogrifierRepository);
				}
				return m_xmlBankParamData;
			}
		}


		/// <summary>
		/// Gibt zurück, ob mit diesem Kontakt der durch sOrderTag indentifizierte Geschäftsablauf
		/// unterstützt wird.
		/// </summary>
		public bool OrderSupported (string sOrderTag) {

			if (sOrderTag == null) {
				throw new ArgumentNullException();
			}

			FinTransmogrifier		aOrderTransmogrifier;

			// True only when some request transmogrifier for this tag has its parameter segment in
			// the BPD in the same version.
			aOrderTransmogrifier = _GetTransmogrifier (sOrderTag);
			
			return (aOrderTransmogrifier != null);
		}


		/// <summary>
		/// Gibt zurück, ob mit diesem Kontakt der durch sOrderTag indentifizierte Geschäftsablauf
		/// mit TAN-Prozess durchgeführt werden kann.
		/// </summary>
		public bool TanSecuritySupported (string sOrderTag) {

			if (sOrderTag == null) {
				throw new ArgumentNullException();
			}

			FinTransmogrifier		aOrderTransmogrifier;

			aOrderTransmogrifier = _GetTransmogrifier (sOrderTag);
			
			if (aOrderTransmogrifier == null) {
				throw new InvalidOperationException();
			}
			
			// A negative result from BPD.TanRequired makes this false; zero or more makes it true.
			return (m_aContact.BPD.TanRequired (aOrderTransmogrifier.SegmentType) >= 0);
		}


		/// <summary>
		/// Gibt zurück, ob mit diesem Kontakt der durch sOrderTag indentifizierte Geschäftsablauf
		/// mit TAN-Prozess durchgeführt werden muss.
		/// </summary>
		public bool TanRequired (string sOrderTag) {

			if (sOrderTag == null) {
				throw new ArgumentNullException();
			}

			FinTransmogrifier		aOrderTransmogrifier;

			aOrderTransmogrifier = _GetTransmogrifier (sOrderTag);
			
			if (aOrderTransmogrifier == null) {
				throw new InvalidOperationException();
			}
			
			// Only a result above zero counts as required, so zero means TAN is possible but not
			// mandatory.
			return (m_aContact.BPD.TanRequired (aOrderTransmogrifier.SegmentType) > 0);
		}


		/// <summary>
		/// Gibt den Wert eines Parameters zurück, der sich auf einen einzelnen Geschäftsablauf bezieht.
		/// </summary>
		/// <param name="sOrderTag">Tag des Geschäftsablaufs</param>
		/// <param name="sParameterTag">Tag des Parameters</param>
		public string GetOrderParameter (string sOrderTag, string sParameterTag) {

			if (sOrderTag == null || sParameterTag == null) {
				throw new ArgumentNullException();
			}

			string					sOrderRead;

			// The underscore stops "Transfer" from matching segments named "TransferX...".
			sOrderRead = sOrderTag + "_";

			if (m_xmlBankParamData == null) {
				m_xmlBankParamData = _TransmogrifyBPD (m_aContact.BPD, m_aTransmogrifierRepository);
			}

			// Top-level segments are checked in document order, and the first one that has the
			// parameter wins; null means none had it.
			foreach (XmlNode xmlSegment in m_xmlBankParamData.DocumentElement.ChildNodes) {

				if (xmlSegment.LocalName.StartsWith (sOrderRead)) {
					
					XmlElement		xmlParameter;

					// The parameter group is expected as the segment's last child, with a name
					// ending in "_Param".
					xmlParameter = xmlSegment.LastChild as XmlElement;

					if (xmlParameter != null && xmlParameter.Name.EndsWith ("_Param")) {

						XmlElement	xmlValue;

						xmlValue = xmlParameter [sParameterTag];

						if (xmlValue != null) {
							return xmlValue.InnerText;
						}
					}
				}				
			}

			return null;
		}

		#endregion

		#region Static Members
		
		/// <summary>
		/// Builds a BankParamData root, converts HIBPA first, then appends every other segment that
		/// the repository can convert for its type and version; segments it cannot convert are
		/// skipped.
		/// </summary>
		private static XmlDocument _TransmogrifyBPD (FinBankParamData aBankData, FinTransmogrifierRepository aTransmogrifierRepository) {
			
			XmlDocument				xmlBankParamData;

			xmlBankParamData = new XmlDocument();

			XmlElement				xmlBankParamDataRoot;

			xmlBankParamDataRoot = xmlBankParamData.CreateElement ("BankParamData");
			xmlBankParamData.AppendChild (xmlBankParamDataRoot);

			// Generische Bankparameter
			FinSegment				aHIBPA;

			aHIBPA = aBankData.HIBPA;

			// Only HIBPA versions 2 and 3 are handled; any other version throws, so
			// BankParamDataXml and GetOrderParameter throw as well.
			switch (aHIBPA.Version) {

				case 2:
					g_aHibpa2Transmogrifier.Transmogrify (aHIBPA, xmlBankParamDataRoot); 
					break;

				case 3:
					g_aHibpa3Transmogrifier.Transmogrify (aHIBPA, xmlBankParamDataRoot); 
					break;

				default:
					throw new NotSupportedException ("HIBPA version not supported!");
			}

			// Spezifische Bankparameter
			FinTransmogrifier		aTransmogrifier;

			foreach (FinSegment aSegment in aBankData) {

				if (aSegment.Type != "HIBPA") {

					aTransmogrifier = aTransmogrifierRepository.FindTransmogrifier (aSegment.Type, aSegment.Version);

					if (aTransmogrifier != null) {
						aTransmogrifier.Transmogrify (aSegment, xmlBankParamDataRoot);
						aTransmogrifier = null;
					}
				}
			}

			return xmlBankParamData;
		}

		private FinTransmogrifier _GetTransmogrifier (string sOrderTag) {

			FinTransmogrifier		aOrderTransmogrifier;

			aOrderTransmogrifier = null;

			// Reading the cache, scanning and storing the result happen under one lock, so
			// concurrent callers are serialized per builder.
			lock (m_aOrderTagMap) {

				aOrderTransmogrifier = (FinTransmogrifier) m_aOrderTagMap [sOrderTag];

				if (aOrderTransmogrifier == null) {

					string					sOrderRWP;

					sOrderRWP = sOrderTag + "_";

					foreach (FinTransmogrifier aTransmogrifier in m_aTransmogrifierRepository.Transmogrifiers) {
						
						// Candidates are request transmogrifiers whose tag starts with the order
						// tag plus "_".
						if (aTransmogrifier.SegmentTag.StartsWith (sOrderRWP) 
								&& aTransmogrifier.SegmentTag.EndsWith ("_Req")) {

							string				sOrderType;
							string				sOrderParameterType;

							sOrderType = aTransmogrifier.SegmentType;
							// First character, "I", characters 2 to 4, then "S"; e.g. "HKUEB"
							// becomes "HIUEBS". SegmentType needs at least five characters or
							// Substring throws.
							sOrderParameterType = 
									sOrderType.Substring (0, 1) + "I" + sOrderType.Substring (2, 3) + "S";
							
							FinSegment			aOrderParameterSegment;

							aOrderParameterSegment = 
									m_aContact.BPD.FindParameterSegment (sOrderParameterType, 
																		 aTransmogrifier.SegmentVersion);

							// Versions the bank does not offer are skipped.
							if (aOrderParameterSegment == null) {
								continue;
							}

							// Only an exact version match between parameter segment and
							// transmogrifier is accepted.
							if (aOrderParameterSegment.Version == aTransmogrifier.SegmentVersion) {

								// Höchste Version auswählen
								if (aOrderTransmogrifier == null || 
									      (aTransmogrifier.SegmentVersion > aOrderTransmogrifier.SegmentVersion)) {
									aOrderTransmogrifier = aTransmogrifier;
								}
							}
						}
					}

					// The map is never cleared here, so the first choice for a tag is reused for
					// the builder's lifetime.
					if (aOrderTransmogrifier != null) {
						m_aOrderTagMap [sOrderTag] = aOrderTransmogrifier;
					}
				}
			}
			
			return aOrderTransmogrifier;
		}
		#endregion
		
		#region Statische Felder

		/// <summary>
		/// Fixed description of HIBPA version 2, used by _TransmogrifyBPD.
		/// </summary>
		private static FinTransmogrifier
			g_aHibpa2Transmogrifier = new FinTransmogrifier (
							 "<seg t=\"GenericBankParam\" s=\"HIBPA\" v=\"2\">" 
							+  "<de t=\"BpdVersion\" f=\"num\" b=\"3\" />"
							+  "<deg t=\"BankID\">"
							+    "<de t=\"CountryCode\" f=\"code\" a=\"3\" b=\"3\" />"
							+    "<de t=\"BankCode\" m=\"0\" f=\"an\" b=\"30\" />"
							+  "</deg>"
							+  "<de t=\"BankName\" f=\"an\" b=\"60\" />"
							+  "<de t=\"MaxNoOrderTypes\" f=\"num\" b=\"3\" />"
							+  "<deg t=\"SupportedLanguages\">"
							+    "<de t=\"SupportedLang\" f=\"num\" b=\"3\" n=\"9\" />"
							+  "</deg>"
							+  "<deg t=\"SupportedVersions\">"
							+    "<de t=\"Version\" f=\"num\" b=\"3\" n=\"9\" />"
							+  "</deg>"
							+  "<de t=\"MaxMsgSize\" m=\"0\" f=\"num\" b=\"4\" />"
							+ "</seg>" );
		
		/// <summary>
		/// Same as version 2 plus the MinTimeout and MaxTimeout elements.
		/// </summary>
		private static FinTransmogrifier
			g_aHibpa3Transmogrifier = new FinTransmogrifier (
							 "<seg t=\"GenericBankParam\" s=\"HIBPA\" v=\"3\">" 
							+  "<de t=\"BpdVersion\" f=\"num\" b=\"3\" />"
							+  "<deg t=\"BankID\">"
							+    "<de t=\"CountryCode\" f=\"code\" a=\"3\" b=\"3\" />"
							+    "<de t=\"BankCode\" m=\"0\" f=\"an\" b=\"30\" />"
							+  "</deg>"
							+  "<de t=\"BankName\" f=\"an\" b=\"60\" />"
							+  "<de t=\"MaxNoOrderTypes\" f=\"num\" b=\"3\" />"
							+  "<deg t=\"SupportedLanguages\">"
							+    "<de t=\"SupportedLang\" f=\"num\" b=\"3\" n=\"9\" />"
							+  "</deg>"
							+  "<deg t=\"SupportedVersions\">"
							+    "<de t=\"Version\" f=\"num\" b=\"3\" n=\"9\" />"
							+  "</deg>"
							+  "<de t=\"MaxMsgSize\" m=\"0\" f=\"num\" b=\"4\" />"
							+  "<de t=\"MinTimeout\" m=\"0\" f=\"num\" b=\"4\" />"
							+  "<de t=\"MaxTimeout\" m=\"0\" f=\"num\" b=\"4\" />"
							+ "</seg>" );
		
		#endregion
	}		
}
