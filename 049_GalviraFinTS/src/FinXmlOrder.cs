/*
 * Turns an order given as an XML element into an executable FinOrder and returns its answer as
 * XML. The constructor converts the XML into the order segment with the order transmogrifier,
 * takes the ordering account, amount and challenge data from the XML, and fills the visualization
 * parameters for the transmogrifier's visualization class. After execution, OnExecuteComplete
 * builds a Response document: a request reference, the status converted by a fixed HIRMS
 * description, then each response segment converted by the optional response transmogrifier.
 * ResponseXml hands that document out only once Executed is true.
 */
using System;
using System.Collections;
using System.Resources;
using System.Text;
using System.Xml;

using Galvira.Swift;


namespace Galvira.FinTS {
	/// <summary>
	/// Diese Klasse dient dem Ausführen von Auftragsnachrichten. Sie ist eine
	/// Spezialversion der Klasse FinOrder, die es ermöglicht, die Antwort als
	/// XML-Dokument zurückzuerhalten.
	/// </summary>
	public class FinXmlOrder : FinOrder {
		
		#region Private Felder

		/// <summary>
		/// Shared description of HIRMS version 2, used only to turn StatusSegment into XML in
		/// OnExecuteComplete.
		/// </summary>
		private static FinTransmogrifier
			g_aStatusTransmogrifier = new FinTransmogrifier(
															  "<seg t=\"Status\" s=\"HIRMS\" v=\"2\">" 
															+   "<deg t=\"RequestRespState\" n=\"99\">"
															+     "<de t=\"RespCode\" f=\"dig\" a=\"4\" b=\"4\"/>"
															+     "<de t=\"ElementRef\" m=\"0\" f=\"an\" b=\"7\"/>"
															+     "<de t=\"RespText\" f=\"an\" b=\"80\"/>"
															+     "<de t=\"RespParam\" m=\"0\" n=\"10\" f=\"an\" b=\"35\"/>"
															+   "</deg>"
															+ "</seg>" );

		private FinTransmogrifier
			m_aOrderTransmogrifier;
		private FinTransmogrifier
			m_aResponseTransmogrifier;
		private XmlElement
			m_xmlOrder;
		/// <summary>
		/// Stays null until OnExecuteComplete assigns the finished document.
		/// </summary>
		private XmlDocument
			m_xmlResponse;
		
		#endregion

		#region Konstruktor

		public FinXmlOrder (
				 XmlElement          xmlOrderSegment, 
				 FinTransmogrifier   aOrderTransmogrifier, 
				 FinTransmogrifier   aResponseTransmogrifier
				)
				: base (null, "FinXmlOrder") {

			// The response transmogrifier is not checked; null is allowed and means response
			// segments are left out of the XML.
			if (xmlOrderSegment == null || aOrderTransmogrifier == null) {
				throw new ArgumentNullException();
			}

			m_xmlOrder = xmlOrderSegment;
			m_aOrderTransmogrifier = aOrderTransmogrifier;
			m_aResponseTransmogrifier = aResponseTransmogrifier;

			// Convert request XML to FinSegment
			FinSegment aOrderSegment = m_aOrderTransmogrifier.Transmogrify (xmlOrderSegment);
			SetOrderSegment (aOrderSegment);

			// Null when no OrderingCustAcct element occurs anywhere below the order element.
			OrderAcct = _ExtractAcct (xmlOrderSegment, "OrderingCustAcct");
			// SwiftAmt.NullAmt when Amount, or its Value or Currency child, is missing.
			OrderAmount = _ExtractAmount (xmlOrderSegment);
			OrderChallengeClass = m_aOrderTransmogrifier.ChallengeClass;
			OrderChallengeParameter = m_aOrderTransmogrifier.ChallengeParameter;

			// Visualisierungsattribute von OrderType ableiten
			if (m_aOrderTransmogrifier.VisualizationClass != VisualizationClass.None) {

				FinAcct				aUltimateBeneficiary;
				FinAcct				aPayer;
				XmlElement			xmlScheduledDate;

				// Either account is null if its element is absent, so the XML must contain every
				// account that the chosen case below dereferences.
				aUltimateBeneficiary = _ExtractAcct (xmlOrderSegment, "PayeeAcct");
				aPayer = _ExtractAcct (xmlOrderSegment, "PayerAcct");
				// Null when there is no ScheduledDate; only the Dispositions case reads it, and
				// then it must exist.
				xmlScheduledDate = (XmlElement) _FindChildNode (xmlOrderSegment, "ScheduledDate");

				OrderVisualizationClass = m_aOrderTransmogrifier.VisualizationClass;

				// Parameters are added in call order, so their order sets their positions; null is
				// passed where this code supplies no value for a position.
				switch (m_aOrderTransmogrifier.VisualizationClass) {

					// These three classes share the same layout: amount, then the payee's bank
					// code and account number.
					case VisualizationClass.CreditCardDebit:
					case VisualizationClass.CreditAdvice:
					case VisualizationClass.ForeignTransfer:
						AddOrderVisualizationParameter ( new FinDataElement (OrderAmount.Value) );
						AddOrderVisualizationParameter ( new FinDataElement (aUltimateBeneficiary.BankCode) );
						AddOrderVisualizationParameter ( new FinDataElement (aUltimateBeneficiary.AcctNo) );
						break;

					// Like the case above but without the payee's bank code.
					case VisualizationClass.Debit:
						AddOrderVisualizationParameter ( new FinDataElement (OrderAmount.Value) );
						AddOrderVisualizationParameter ( new FinDataElement (aUltimateBeneficiary.AcctNo) );
						break;

					// Uses the payer's account instead of the payee's.
					case VisualizationClass.DirectDebit:
						AddOrderVisualizationParameter ( new FinDataElement (OrderAmount.Value) );
						AddOrderVisualizationParameter ( new FinDataElement (aPayer.BankCode) );
						AddOrderVisualizationParameter ( new FinDataElement (aPayer.AcctNo) );
						break;

					case VisualizationClass.Dispositions:
						AddOrderVisualizationParameter ( new FinDataElement (OrderAmount.Value)  );
						AddOrderVisualizationParameter ( new FinDataElement (aUltimateBeneficiary.BankCode)  );
						AddOrderVisualizationParameter ( new FinDataElement (aUltimateBeneficiary.AcctNo)  );
						// The scheduled date text is parsed with SwiftDateFormat.DATE and becomes
						// the fourth parameter.
						AddOrderVisualizationParameter ( new FinDataElement (SwiftDate.Parse (xmlScheduledDate.InnerText, SwiftDateFormat.DATE)) );
						break;

					case VisualizationClass.NationalBillPayment:
						AddOrderVisualizationParameter ( null );
						AddOrderVisualizationParameter ( new FinDataElement (OrderID) );
						AddOrderVisualizationParameter ( new FinDataElement (OrderAmount.Value) );
						AddOrderVisualizationParameter ( new FinDataElement (OrderAcct.AcctNo) );
						AddOrderVisualizationParameter ( null );
						AddOrderVisualizationParameter ( new FinDataElement (aUltimateBeneficiary.AcctNo) );
						break;

					case VisualizationClass.InternationalBillPayment:
						AddOrderVisualizationParameter ( null );
						AddOrderVisualizationParameter ( new FinDataElement (OrderAmount.Value) );
						AddOrderVisualizationParameter ( new FinDataElement (aUltimateBeneficiary.BankCode) );
						AddOrderVisualizationParameter ( null );
						AddOrderVisualizationParameter ( new FinDataElement (aUltimateBeneficiary.AcctNo) );
						break;
				}
			}
		}

		#endregion

		#region Eigenschaften

		/// <summary>
		/// Die Antwort auf diese Auftragsnachricht als XML-Dokument.
		/// </summary>
		public XmlDocument ResponseXml {
			// Reading before execution throws InvalidOperationException.
			get {
				if (!Executed) {
					throw new InvalidOperationException();
				}
				return m_xmlResponse;
			}
		}
		#endregion
		
		#region Protected Methoden
		
		/// <summary>
		/// Jede abgeleitete Klasse kann diesen Event-Handler überschreiben, um Cleanup-Arbeiten nach
		/// dem Ausführen des FinTS-Auftrags durchzuführen.
		/// </summary>
		/// <remarks>
		/// Da diese Methode innerhalb eines synchronisierten Methodenaufrufs ausgeführt wird, werden
		/// Implementierungen dieser Methode immer innerhalb des selben Threads ausgeführt, wie die von
		/// FinOrder.Execute() und FinOrder.ExecuteAsynch().
		/// </remarks>
		protected override void OnExecuteComplete() {

			XmlDocument				xmlResponse;

			xmlResponse = new XmlDocument();

			XmlElement				xmlResponseRoot;

			xmlResponseRoot = xmlResponse.CreateElement ("Response");
			xmlResponse.AppendChild (xmlResponseRoot);

			StringBuilder sbOrderRef;

			// Builds "DialogID/MsgNo/SegNo"; e.g. dialog "D1", message 3, segment 4 gives
			// "D1/3/4".
			sbOrderRef = new StringBuilder();
			sbOrderRef.Append (DialogID);
			sbOrderRef.Append ('/');
			sbOrderRef.Append (MsgNo);
			sbOrderRef.Append ('/');
			sbOrderRef.Append (OrderSegment.SegNo);

			XmlElement			xmlRequestRef;

			xmlRequestRef = xmlResponse.CreateElement ("RequestRef");
			xmlRequestRef.InnerText = sbOrderRef.ToString();
			xmlResponseRoot.AppendChild (xmlRequestRef);


			// With no status segment, the response holds no status data.
			if (StatusSegment != null) {

				XmlDocument			xmlStatusDoc;
				xmlStatusDoc = g_aStatusTransmogrifier.Transmogrify (StatusSegment.Segment);

				XmlDocumentFragment	xmlStatusFragment;

				xmlStatusFragment = xmlStatusDoc.CreateDocumentFragment();

				// AppendChild removes the node from its old parent, so taking FirstChild each pass
				// moves every child in order and ends once the root is empty.
				while (xmlStatusDoc.DocumentElement.HasChildNodes) {
					xmlStatusFragment.AppendChild (xmlStatusDoc.DocumentElement.FirstChild);
				}

				XmlNode				xmlImportedNode;

				// The nodes belong to the status document and must be imported before they can
				// join xmlResponse; the status root itself is dropped, so its children sit
				// directly under Response.
				xmlImportedNode = xmlResponse.ImportNode (xmlStatusFragment, true);
				xmlResponseRoot.AppendChild (xmlImportedNode);
			}

			// Without a response transmogrifier the document contains only RequestRef and any
			// status.
			if (m_aResponseTransmogrifier != null) {

				// Antwortsegmente in XML umwandeln

				IEnumerator enumResponse;

				enumResponse = ResponseSegments.GetEnumerator();

				while (enumResponse.MoveNext()) {

					FinSegment aResponseSegment;

					aResponseSegment = (FinSegment) enumResponse.Current;

					// Each converted segment is appended under Response in the order
					// ResponseSegments yields them.
					m_aResponseTransmogrifier.Transmogrify (aResponseSegment, xmlResponseRoot);
				}
			}

			// Assigned only after the document is complete.
			m_xmlResponse = xmlResponse;
		}
		
		#endregion
		
		#region Statische Methoden
		
		/// <summary>
		/// Finds the first descendant named sAcctTag and copies AcctNo, SubAcctCharacteristic and
		/// BankID/CountryCode and BankCode into a new FinAcct; missing parts keep FinAcct's
		/// defaults, and a missing account element gives null.
		/// </summary>
		private static FinAcct _ExtractAcct (XmlElement xmlOrder, string sAcctTag) {
			
			XmlNode		xmlAcct;
			
			xmlAcct = _FindChildNode (xmlOrder, sAcctTag);
			
			if (xmlAcct == null) {
				return null;
			}
			
			FinAcct		aAcct;
			
			aAcct = new FinAcct();
			
			XmlElement	xmlAcctNo;
			
			// Unlike _FindChildNode, the XmlNode indexer matches a direct child element by its
			// qualified name, so a prefixed child is not found here.
			xmlAcctNo = (XmlElement) xmlAcct["AcctNo"];
			
			if (xmlAcctNo != null) {
				aAcct.AcctNo = xmlAcctNo.InnerText;
			}
			
			XmlElement	xmlSubAcct;
			
			xmlSubAcct = (XmlElement) xmlAcct["SubAcctCharacteristic"];
			
			if (xmlSubAcct != null) {
				aAcct.SubAcctCharacteristic = xmlSubAcct.InnerText;
			}
			
			XmlElement	xmlBankID;
			
			xmlBankID = (XmlElement) xmlAcct["BankID"];
			
			if (xmlBankID != null) {
				
				XmlElement	xmlNode;
				
				xmlNode = (XmlElement) xmlBankID["CountryCode"];
				
				if (xmlNode != null) {
					// Ländercode ist nicht immer vorhanden
					aAcct.CountryCode = xmlNode.InnerText;
				}
				
				xmlNode = (XmlElement) xmlBankID["BankCode"];
				
				if (xmlNode != null) {
					aAcct.BankCode = xmlNode.InnerText;
				}
			}

			return aAcct;
		}
		
		
		/// <summary>
		/// Returns SwiftAmt.NullAmt unless Amount has both a Value and a Currency child.
		/// </summary>
		private static SwiftAmt _ExtractAmount (XmlElement xmlOrder) {
			
			XmlNode		xmlAmount;
			
			xmlAmount = _FindChildNode (xmlOrder, "Amount");
			
			if (xmlAmount == null) {
				return SwiftAmt.NullAmt;
			}
			
			XmlElement	xmlValue;
			
			xmlValue = (XmlElement) xmlAmount["Value"];
			
			XmlElement	xmlCurrency;
			
			xmlCurrency = (XmlElement) xmlAmount["Currency"];
			
			if (xmlValue == null || xmlCurrency == null) {
				return SwiftAmt.NullAmt;
			}
			
			return new SwiftAmt (xmlValue.InnerText, xmlCurrency.InnerText);
		}
		
		
		/// <summary>
		/// Findet den Kind-Knoten mit dem angegebenen Namen. Der Lokalname bestimmt
		/// den Namen, nicht der Präfix.
		/// </summary>
		private static XmlNode _FindChildNode (XmlNode xmlParentNode, string sLocalName) {
			
			// Depth-first search: each child is tested before its own subtree, and the first match
			// in document order is returned.
			foreach (XmlNode xmlNode in xmlParentNode) {
				
				if (xmlNode.LocalName == sLocalName) {
					return xmlNode;
				}

				if (xmlNode.HasChildNodes) {
					
					XmlNode		xmlFound;
					
					xmlFound = _FindChildNode (xmlNode, sLocalName);
					
					if (xmlFound != null) {
						return xmlFound;
					}
				}			
			}
			
			return null;
		}
		
		#endregion
	}
}
