/*
 * Holds the per-TAN values that FinTanBuilder.Build reads when filling an HKTAN segment, and saves
 * and restores them as XML through FinPersist. ReadXml reads the elements in the same sequence
 * that WriteXml writes them, so the two must change together.
 */
using System;
using System.Xml;

namespace Galvira.FinTS
{
  public class FinTanInfo : FinPersist
  {
    public string OrderRef;
    /// <summary>
    /// Build fills this in when it is null and hashing applies, so it may be set after the object
    /// has been handed to Build.
    /// </summary>
    public byte[] OrderSegmentHash;
    public string TanListNumber;
    public string TanExtraInfo;
    public string BEN;
    public string TanMediaName;
    public FinAcct SmsChargingAcct;

    public FinTanInfo()
      : base("FinTanInfo")
    {
    }

    public override void WriteXml(XmlWriter aXmlWriter)
    {
      WriteXmlElement(aXmlWriter, "OrderRef", this.OrderRef);
      if (this.OrderSegmentHash != null)
      {
        // Written as Base64 only when present; ReadXml turns a missing element back into null.
        aXmlWriter.WriteElementString("OrderSegmentHash", Convert.ToBase64String(this.OrderSegmentHash));
      }
      WriteXmlElement(aXmlWriter, "TanListNumber", this.TanListNumber);
      WriteXmlElement(aXmlWriter, "TanExtraInfo", this.TanExtraInfo);
      WriteXmlElement(aXmlWriter, "BEN", this.BEN);
      WriteXmlElement(aXmlWriter, "TanMediaName", this.TanMediaName);
      if (this.SmsChargingAcct != null)
      {
        aXmlWriter.WriteStartElement("SmsChargingAcct");
        this.SmsChargingAcct.WriteXml(aXmlWriter);
        aXmlWriter.WriteEndElement();
      }
    }

    public override void ReadXml(XmlReader aXmlReader)
    {
      this.OrderRef = ReadXmlElement(aXmlReader, "OrderRef");
      string b64 = ReadXmlElement(aXmlReader, "OrderSegmentHash");
      this.OrderSegmentHash = b64 != null ? Convert.FromBase64String(b64) : null;
      this.TanListNumber = ReadXmlElement(aXmlReader, "TanListNumber");
      this.TanExtraInfo = ReadXmlElement(aXmlReader, "TanExtraInfo");
      this.BEN = ReadXmlElement(aXmlReader, "BEN");
      this.TanMediaName = ReadXmlElement(aXmlReader, "TanMediaName");
      if (aXmlReader.IsStartElement("SmsChargingAcct"))
      {
        this.SmsChargingAcct = new FinAcct();
        // An empty element still yields a new FinAcct with no fields read; the reader is moved
        // past it before returning.
        if (aXmlReader.IsEmptyElement)
        {
          aXmlReader.Skip();
          return;
        }
        aXmlReader.ReadStartElement();
        this.SmsChargingAcct.ReadXml(aXmlReader);
        aXmlReader.ReadEndElement();
      }
    } // end ReadXml()
    
  }
}
