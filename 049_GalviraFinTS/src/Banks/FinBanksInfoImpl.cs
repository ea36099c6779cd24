/*
 * Builds a bank's contact and server details from an XML document whose root element must be
 * contactData and must have children. The constructor walks the root's direct child elements:
 * bankName and bic become properties, and every other element name goes to _SetServerValue. That
 * method skips empty text, creates the server object on the first value it receives, and then maps
 * the known names onto it. An unknown name with non-empty text still creates the server. Text
 * under hbciVersion that is not numeric makes int.Parse throw out of the constructor.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Xml;

namespace Galvira.FinTS.Banks
{
/**	Provides information about a bank.
*/
public class FinBanksInfoImpl : FinBanksInfo
{
	// instance fields
	private string m_sBankName;
	/// <summary>
	/// Stays null when the XML holds nothing but bankName, bic or elements with empty text.
	/// </summary>
	private FinBanksServerImpl m_aServer;
	
	
	public FinBanksInfoImpl( string sBankCode, XmlDocument aXmlBankData )
	{
		if(aXmlBankData == null)
			throw new ArgumentNullException();
		
		XmlElement aXmlDocRootTag = aXmlBankData.DocumentElement;
		string sExceptionMessage = 
			"Der Parameter 'aXmlBankData' enthält " +
			"keine gültigen Bankdaten.";
		if(	(aXmlDocRootTag.Name != "contactData") ||
			(!aXmlDocRootTag.HasChildNodes) )
			throw new ArgumentException(sExceptionMessage);
		
		BankCode = sBankCode;
		
		IEnumerator aXMLNodesEnumerator = aXmlDocRootTag.GetEnumerator();
		XmlNode aXmlNode = null;
		while(aXMLNodesEnumerator.MoveNext() == true)
		{
			aXmlNode = aXMLNodesEnumerator.Current as XmlNode;
			// Comments, whitespace and other non-element children are skipped.
			if(aXmlNode.NodeType == XmlNodeType.Element)
			{
				switch(aXmlNode.Name)
				{
				case "bankName":
					this.BankName = aXmlNode.InnerText;
					break;
				case "bic":
					this.BIC = aXmlNode.InnerText;
					break;
				default:
					_SetServerValue(aXmlNode.Name, aXmlNode.InnerText);
					break;
				}
			}
		}
	}
	
	public override string BankName
	{
		get{return this.m_sBankName;}
		set{m_sBankName = value;}
	}
	
	public override FinBanksServer Server
	{
		get{return m_aServer;}
		// Because of the as cast, assigning a server of any other type stores null.
		set{m_aServer = value as FinBanksServerImpl;}
	}

	private void _SetServerValue(string aXmlNodeName, string sServerValue)
	{
		if(aXmlNodeName == null || aXmlNodeName == String.Empty ||
			sServerValue == null || sServerValue == String.Empty)
			return;

		if(m_aServer == null)
		{
			m_aServer = new FinBanksServerImpl();
		}

		// The server already exists at this point, so tanFunctionCode and unmatched names still
		// leave a server behind, even with no value set on it.
		switch(aXmlNodeName)
		{
		case "bankCode":
			m_aServer.UseBankCode = sServerValue;
			break;
		case "hostName":
			m_aServer.TcpCommAddress = sServerValue;
			break;
		case "url":
			m_aServer.HttpCommAddress = sServerValue;
			break;
		case "hbciVersion":
			m_aServer.Version = int.Parse(sServerValue);
			break;
		case "tanFunctionCode":
			break;
		case "userLabel":
			m_aServer.UserLabel = sServerValue;
			break;
		case "custLabel":
			m_aServer.CustLabel = sServerValue;
			break;
		case "adviceText":
			m_aServer.Advice = sServerValue;
			break;
		}
	}
}
}
