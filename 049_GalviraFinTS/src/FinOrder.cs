/*
 * Represents one order in a FinTS dialog: its request segment, the response and status segments
 * collected for it, and the account, amount and challenge and visualization data attached to it.
 * The internal methods record the message reference, the responses and the status, decide through
 * ExecuteAgain whether a follow-up with a scroll reference is needed, and mark the order executed.
 * Subclasses supply the order segment and the scroll-reference handling through the protected
 * hooks. WriteXml and ReadXml persist the order data in one fixed element order.
 */
using System;
using System.Collections.Generic;
using System.Xml;
using Galvira;
using Galvira.Swift;

namespace Galvira.FinTS
{
	public class FinOrder : FinPersist
	{
		private FinSegment m_aOrderSegment;
		private FinSegments m_vResponseSegments = new FinSegments();
		private FinStatusSegment m_aStatusSegment;

		private string m_sDialogID;
		private string m_sOrderID;
		private int m_nMsgNo;
		private bool m_fExecuted;
		private int m_nThreshold;

		private FinAcct m_aOrderAcct;
		/// <summary>
		/// Starts as SwiftAmt.NullAmt, which WriteXml treats as absent.
		/// </summary>
		private SwiftAmt m_tOrderAmount = SwiftAmt.NullAmt;
		/// <summary>
		/// Defaults to challenge class 90; ReadXml keeps this value when no stored class is read.
		/// </summary>
		private int m_nOrderChallengeClass = 90;
		private string m_sOrderChallengeParameter;
		private int m_nOrderVisualizationClass;
		private List<FinDataElement> m_vOrderVisualizationParameters = new List<FinDataElement>();

		/// <summary>
		/// The segment may be null here and be supplied once later through SetOrderSegment; the
		/// root tag is handed to the base persistence class.
		/// </summary>
		public FinOrder(FinSegment aOrderSegment, string sXmlRootTag = "FinOrder") : base(sXmlRootTag)
		{
			m_aOrderSegment = aOrderSegment;
		}

		public bool Executed
		{
			get { return ( m_fExecuted ); }
		}

		public bool Success
		{
			get
			{
				// A status segment, when present, decides on its own; otherwise success needs both
				// execution and at least one response segment.
				if (m_aStatusSegment != null)
					return m_aStatusSegment.Success;

				if (m_fExecuted && m_vResponseSegments.Count > 0)
					return true;

				return false;
			}
		}

		public FinSegment OrderSegment
		{
			get { return ( m_aOrderSegment ); }
		}

		public FinStatusSegment StatusSegment
		{
			get { return ( m_aStatusSegment ); }
		}

		//────────────────────────────────────────────────────────────────────

		public string DialogID
		{
			get { return ( m_sDialogID ); }
		}

		public string OrderID
		{
			get { return ( m_sOrderID ); }
		}

		public int MsgNo
		{
			get { return ( m_nMsgNo ); }
		}

		public int StatusThreshold
		{
			set
			{
				if( value < 0 || value > 10000 )
					throw new System.ArgumentOutOfRangeException();

				m_nThreshold = value;
			}
			get { return ( m_nThreshold ); }
		}

		public FinSegments ResponseSegments
		{
			get { return ( m_vResponseSegments ); }
		}

		public FinSegment ResponseSegment
		{
			get 
			{ 
				// Returns the only response, or null when there are none or several.
				if (m_vResponseSegments.Count == 1)
					return m_vResponseSegments[0];

				return null;
			}
		}
		
		public string OrderType
		{
			// Dereferences the order segment, so this throws until a segment has been set.
			get { return ( m_aOrderSegment.Type ); }
		}

		public int OrderSegNo
		{
			get { return ( m_aOrderSegment.SegNo ); }
		}

		public FinAcct OrderAcct
		{
			get { return ( m_aOrderAcct ); }
			set { m_aOrderAcct = value; }
		}

		public SwiftAmt OrderAmount
		{
			get { return ( m_tOrderAmount ); }
			set { m_tOrderAmount = value; }
		}

		public int OrderChallengeClass
		{
			get { return ( m_nOrderChallengeClass ); }

			set
			{
				// Accepts values from 0 to 99.
				if (value < 0 || value > 99)
					throw new System.ArgumentOutOfRangeException();

				m_nOrderChallengeClass = value;
			}
		}

		public string OrderChallengeParameter
		{
			get { return ( m_sOrderChallengeParameter ); }
			set
			{
				// Null is allowed, and values longer than 999 characters are rejected.
				if (value != null && value.Length > 999)
					throw new System.ArgumentException();

				m_sOrderChallengeParameter = value;
			}
		}

		public int OrderVisualizationClass
		{
			get { return ( m_nOrderVisualizationClass ); }

			set
			{
				if (value < 0 || value > 99)
					throw new System.ArgumentOutOfRangeException();

				m_nOrderVisualizationClass = value;
			}
		}

		public FinDataElement[] GetOrderVisualizationParameters()
		{
			return m_vOrderVisualizationParameters.ToArray();
		}

		public void AddOrderVisualizationParameter(FinDataElement aVisualizationParameter)
		{
			// Appended as given; WriteXml later stores only the StringData of each one.
			m_vOrderVisualizationParameters.Add(aVisualizationParameter);
		}

		//────────────────────────────────────────────────────────────────────

		protected void SetOrderSegment( FinSegment aOrderSegment )
		{
			if( aOrderSegment == null )
				throw new System.ArgumentNullException();

			// The segment can be set only once, whether by the constructor or by this method.
			if( m_aOrderSegment != null )
				throw new System.InvalidOperationException();

			m_aOrderSegment = aOrderSegment;
		}

		protected void SetOrderID( string sOrderID )
		{
			m_sOrderID = sOrderID;
		}

		/// <summary>
		/// Returns false by default; a subclass returns true after placing the scroll reference
		/// into its segment, which makes ExecuteAgain ask for another run.
		/// </summary>
		protected virtual bool InsertScrollRef( string sScrollRef )
		{
			return false;
		}

		protected virtual void OnExecuteComplete()
		{
		}

		//────────────────────────────────────────────────────────────────────

		internal void SetMessageRef( string sDialogID, int nMsgNo )
		{
			m_sDialogID = sDialogID;
			m_nMsgNo = nMsgNo;
		}

		internal void SetStatusSegment( FinStatusSegment aStatusSegment )
		{
			m_aStatusSegment = aStatusSegment;
		}

		internal void AddResponseSegment( FinSegment aResponseSegment )
		{
			m_vResponseSegments.Add( aResponseSegment );
		}

		internal bool ExecuteAgain()
		{
			// A follow-up run needs a successful status that carries a scroll reference the
			// subclass accepted; a failed status or a missing reference ends the order.
			if( m_aStatusSegment != null && m_aStatusSegment.Success )
			{
				string sScrollRef = m_aStatusSegment.ScrollRef;
				if( sScrollRef != null )
				{
					if( this.InsertScrollRef( sScrollRef ) )
						return true;
				}				
			}
			
			return false;
		}

		internal void SetExecuted()
		{
			// The flag is set before the hook so that OnExecuteComplete already sees Executed as
			// true.
			m_fExecuted = true;

			this.OnExecuteComplete();
		}

		//────────────────────────────────────────────────────────────────────
		
		public override void WriteXml( XmlWriter aXmlWriter )
		{
			if( m_aOrderSegment != null )
			{	
				// Stored as base64 of the generated bytes so that ReadXml can rebuild the segment
				// with ParseBytes.
				FinSegmentBuffer aBuffer = m_aOrderSegment.GenerateBytes();
				string sOrderSegment = Convert.ToBase64String(aBuffer.Bytes, aBuffer.Offset, aBuffer.Length);
				aXmlWriter.WriteElementString( "OrderSegment", sOrderSegment );
			}

			if (m_aOrderAcct != null)
			{
				aXmlWriter.WriteStartElement("OrderAcct");
				m_aOrderAcct.WriteXml(aXmlWriter);
				aXmlWriter.WriteEndElement();
			}

			if (!m_tOrderAmount.IsNull)
			{
				aXmlWriter.WriteStartElement("OrderAmount");
				WriteXmlElement(aXmlWriter, "Currency", m_tOrderAmount.Currency);
				WriteXmlElement(aXmlWriter, "Value", Swift.SwiftAmt.Format(m_tOrderAmount.Value));
				aXmlWriter.WriteEndElement();
			}

			// The sequence of elements written here must match the order in which ReadXml checks
			// for them.
			WriteXmlElement(aXmlWriter, "OrderChallengeClass"	   , m_nOrderChallengeClass.ToString());
			WriteXmlElement(aXmlWriter, "OrderChallengeParameter", m_sOrderChallengeParameter);
			WriteXmlElement(aXmlWriter, "OrderVisualizationClass", m_nOrderVisualizationClass.ToString());
			foreach (FinDataElement aDE in m_vOrderVisualizationParameters)
			{
				aXmlWriter.WriteElementString("OrderVisualizationParameter", aDE.StringData);
			}
		}

		public override void ReadXml(XmlReader aXmlReader)
		{
			// Optional elements are detected with IsStartElement in the same sequence WriteXml
			// uses; an element out of that order is not matched by its check.
			if (aXmlReader.IsStartElement("OrderSegment"))
			{
				byte[] vBytes = Convert.FromBase64String(aXmlReader.ReadElementString());
				m_aOrderSegment = new FinSegment();
				m_aOrderSegment.ParseBytes(vBytes, 0, vBytes.Length);
			}

			if (aXmlReader.IsStartElement("OrderAcct"))
			{
				aXmlReader.ReadStartElement();
				m_aOrderAcct = new FinAcct();
				m_aOrderAcct.ReadXml(aXmlReader);
				aXmlReader.ReadEndElement();
			}

			if (aXmlReader.IsStartElement("OrderAmount"))
			{
				aXmlReader.ReadStartElement();
				string sCurrency = ReadXmlElement(aXmlReader, "Currency");
				string sAmount = ReadXmlElement(aXmlReader, "Value");
				aXmlReader.ReadEndElement();
				m_tOrderAmount = new SwiftAmt(sAmount, sCurrency);
			}

			// A null result keeps the current class, 90 by default; a non-numeric value makes
			// int.Parse throw.
			string sOrderChallangeClass = ReadXmlElement(aXmlReader, "OrderChallengeClass");
			if (sOrderChallangeClass != null)
				m_nOrderChallengeClass = int.Parse(sOrderChallangeClass);
			m_sOrderChallengeParameter = ReadXmlElement(aXmlReader, "OrderChallengeParameter");
			string sOrderVisualizationClass = ReadXmlElement(aXmlReader, "OrderVisualizationClass");
			if (sOrderVisualizationClass != null)
				m_nOrderVisualizationClass = int.Parse(sOrderVisualizationClass);
			// Reads every consecutive parameter element and appends it to the existing list,
			// keeping only its string data.
			while (aXmlReader.IsStartElement("OrderVisualizationParameter"))
			{ 
				FinDataElement aDE = new FinDataElement(aXmlReader.ReadElementString());
				m_vOrderVisualizationParameters.Add(aDE);
			}
		}

	}
}
