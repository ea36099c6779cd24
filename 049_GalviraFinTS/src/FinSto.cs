using System;
using System.Xml;

using Galvira.Swift;

namespace Galvira.FinTS
{
/**	Represents a standing order.
	<p>
	Standing orders contain some general remittance data, the remittance reference,
	(i.e. optional CustomerOrderID) as well as detailed data, which can be set using a 
	FinStoDetails object; to optionally interrupt a standing order, set the Interruption
	property accordingly.
	<p>
	Not all banks accept both the FinStoDetails.ExecuteFirstTimeOn and the 
	FinStoInterruption data. Thus, going for safety, a FinSto object should 
	have either a fully defined FinStoDetails object (with the ExecuteFirstTimeOn
	set to a valid value) or a valid FinStoInterruption, but not both.
*/
public class FinSto : FinRemitt
{

#region Constructors / Destructor

/**	Constructs a new FinSto instance.
*/
public FinSto() : base()
{
	m_aDetails = null;
	m_aInterruption = null;
}

#endregion



	// standing order details
	private FinStoDetails m_aDetails;

	// standing order interruption
	private FinStoInterruption m_aInterruption;




#region Public read-write properties

/**	Gets or sets the details of the standing order.
*/
public FinStoDetails Details
{
	get { return m_aDetails; }
	set { m_aDetails = value; }
}

/**	Gets or sets the interruption of the standing order.
*/
public FinStoInterruption Interruption
{
	get { return m_aInterruption; }
	set { m_aInterruption = value; }
}

#endregion




//-- Public instance methods --

// * FinSto *

/**	Validates this object.
	<p>
	Returns <b>false</b> if the details are missing or invalid, or if an 
	interruption is set that is invalid.
*/
public bool Validate()
{
	// Details are required; an interruption is optional but must be valid if present.
	if (m_aDetails == null  ||  !m_aDetails.Validate())
		return false;

	if (m_aInterruption != null  &&  !m_aInterruption.Validate())
		return false;

	return true;
}



//-- Overriding methods --

// * IXmlSerializable *

/**	Writes this object in the specified XmlWriter.
*/
public override void WriteXml( XmlWriter aXmlWriter )
{
	if (aXmlWriter == null)
		throw new ArgumentNullException();

	// Base fields are written first; ReadXml reads them in the same order, so both sections must
	// stay after the base data.
	base.WriteXml(aXmlWriter);

	// Null details or interruption are left out; ReadXml keeps the current value when an element
	// is absent.
	if (m_aDetails != null)
	{
		aXmlWriter.WriteStartElement("StandingOrder_Details");
		m_aDetails.WriteXml(aXmlWriter);
		aXmlWriter.WriteEndElement();
	}
	
	if(m_aInterruption != null)
	{
		aXmlWriter.WriteStartElement("Interruption");
		m_aInterruption.WriteXml(aXmlWriter);
		aXmlWriter.WriteEndElement();
	}
}


/**	Reads this object from the specified XmlReader.
*/
public override void ReadXml( XmlReader aXmlReader )
{
	if (aXmlReader == null)
		throw new ArgumentNullException();

	base.ReadXml(aXmlReader);

	// Details must come before Interruption; a reversed order would skip the details.
	if (aXmlReader.IsStartElement("StandingOrder_Details"))
	{
		bool bEmpty = aXmlReader.IsEmptyElement;
		aXmlReader.ReadStartElement();
		m_aDetails = new FinStoDetails();
		if (!bEmpty)
		{
			m_aDetails.ReadXml(aXmlReader);
			aXmlReader.ReadEndElement();
		}
	}
	
	if(aXmlReader.IsStartElement("Interruption"))
	{
		aXmlReader.ReadStartElement();
		m_aInterruption = new FinStoInterruption();
		m_aInterruption.ReadXml(aXmlReader);
		aXmlReader.ReadEndElement();
	}
}

}
}
