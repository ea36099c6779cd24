// Stand-in for Galvira.SmartCard, the PC/SC card-reader library (winscard.dll) of the FinTS security
// media. There is no card reader here: the resource manager lists no reader and no card connects, so
// every card command answers "no card". APDUs, hex text and TLV data objects are plain data and work.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Text;

namespace Galvira.SmartCard {

    public enum SCardContextScope { User }
    public enum SCardAccessMode { Exclusive = 1 }
    [Flags] public enum SCardProtocolIdentifiers { T0 = 1, T1 = 2 }
    public enum SCardDisposition { Reset, Unpower, Eject }
    public enum CardPinEncoding { Ascii, Iso2, VerifyBCD }
    public enum CardDataObjectEncoding { TLV, exTLV }

    /// <summary>The PC/SC resource manager; here it lists no reader.</summary>
    public class SCardResourceManager : IDisposable {
        public bool EstablishContext(SCardContextScope nScope) { return true; }
        public void ReleaseContext() { }
        /// <summary>Adds the names of the readers to the list and returns their number: none here.</summary>
        public int ListReaders(System.Collections.IList vReaders) { return 0; }
        public void Dispose() { }
    }

    /// <summary>A command to a card: CLA INS P1 P2, optional data and expected length.</summary>
    public class CardCommandAPDU {
        private byte[] m_vbData;

        public CardCommandAPDU(byte bCla, byte bIns, byte bP1, byte bP2) : this(bCla, bIns, bP1, bP2, null, -1) { }
        public CardCommandAPDU(byte bCla, byte bIns, byte bP1, byte bP2, int nLe) : this(bCla, bIns, bP1, bP2, null, nLe) { }
        public CardCommandAPDU(byte bCla, byte bIns, byte bP1, byte bP2, byte[] vbData) : this(bCla, bIns, bP1, bP2, vbData, -1) { }
        public CardCommandAPDU(byte bCla, byte bIns, byte bP1, byte bP2, byte[] vbData, int nLe) {
            m_vbData = vbData;
        }

        public void SetData(byte[] vbData) { SetData(vbData, 0, vbData.Length); }

        public void SetData(byte[] vbData, int nOffset, int nLength) {
            m_vbData = null;
            AppendData(vbData, nOffset, nLength);
        }

        public void AppendData(byte[] vbData) { AppendData(vbData, 0, vbData.Length); }

        public void AppendData(byte[] vbData, int nOffset, int nLength) {
            byte[] vbOld = m_vbData ?? new byte[0];
            m_vbData = new byte[vbOld.Length + nLength];
            Buffer.BlockCopy(vbOld, 0, m_vbData, 0, vbOld.Length);
            Buffer.BlockCopy(vbData, nOffset, m_vbData, vbOld.Length, nLength);
        }
    }

    /// <summary>A card's answer: data and status word SW1 SW2.</summary>
    public class CardResponseAPDU {
        private readonly byte[] m_vbData;

        public CardResponseAPDU(byte[] vbData, int nSW) { m_vbData = vbData ?? new byte[0]; SW = nSW; }

        public int SW { get; private set; }
        public byte SW1 { get { return (byte) (SW >> 8); } }
        public int Lr { get { return m_vbData.Length; } }
        public bool IsSuccessful { get { return SW == 0x9000; } }
        public bool IsError { get { return SW1 != 0x90 && SW1 != 0x61 && SW1 != 0x62 && SW1 != 0x63; } }
        public byte[] GetData() { return (byte[]) m_vbData.Clone(); }

        /// <summary>"No card": what every command answers here.</summary>
        internal static CardResponseAPDU NoCard() { return new CardResponseAPDU(null, 0x6F00); }
    }

    /// <summary>How to verify or change a PIN: the command, the PIN encoding, where the PIN goes and its length.</summary>
    public class CardPinControl {
        public CardPinControl(CardCommandAPDU aCommand, CardPinEncoding nEncoding, int nOffset) : this(aCommand, nEncoding, nOffset, 0) { }
        public CardPinControl(CardCommandAPDU aCommand, CardPinEncoding nEncoding, int nOffset, int nNewPinOffset) {
        }

        public int MinLength { get; set; }
        public int MaxLength { get; set; }
        /// <summary>The reader asks for the new PIN twice.</summary>
        public bool MustConfirm { get; set; }
    }

    /// <summary>A connection to a card in a reader. No reader is here: Connect fails and commands answer "no card".</summary>
    public class CardExpress : IDisposable {
        public CardExpress(SCardResourceManager aResourceManager) { }

        public bool CanVerifyPinSecure { get { return false; } }
        public bool CanModifyPinSecure { get { return false; } }

        public bool Connect(string sReaderName, SCardAccessMode nMode, SCardProtocolIdentifiers nProtocols) { return false; }
        public bool Reconnect(SCardAccessMode nMode, SCardProtocolIdentifiers nProtocols, SCardDisposition nDisposition) { return false; }
        public void Disconnect(SCardDisposition nDisposition) { }
        public void Dispose() { }

        public CardResponseAPDU SendCommand(CardCommandAPDU aCommand) { return CardResponseAPDU.NoCard(); }
        public CardResponseAPDU SendCommandEx(CardCommandAPDU aCommand) { return CardResponseAPDU.NoCard(); }
        public CardResponseAPDU SelectFile(int nFileID) { return CardResponseAPDU.NoCard(); }
        public CardResponseAPDU SelectApplication(byte[] vbAID) { return CardResponseAPDU.NoCard(); }
        public CardResponseAPDU ReadBinary(int nOffset, int nLength) { return CardResponseAPDU.NoCard(); }
        public CardResponseAPDU ReadBinary(byte bSFI, int nOffset, int nLength) { return CardResponseAPDU.NoCard(); }
        public CardResponseAPDU UpdateBinary(int nOffset, byte[] vbData) { return CardResponseAPDU.NoCard(); }
        public CardResponseAPDU ReadRecord(byte bRecNo, byte bLength) { return CardResponseAPDU.NoCard(); }
        public CardResponseAPDU UpdateRecord(byte bRecNo, byte[] vbData) { return CardResponseAPDU.NoCard(); }
        public CardResponseAPDU VerifyPin(CardPinControl aPinControl, string sPin) { return CardResponseAPDU.NoCard(); }
        public CardResponseAPDU VerifyPinSecure(CardPinControl aPinControl) { return CardResponseAPDU.NoCard(); }
        public CardResponseAPDU ModifyPin(CardPinControl aPinControl, string sOldPin, string sNewPin) { return CardResponseAPDU.NoCard(); }
        public CardResponseAPDU ModifyPinSecure(CardPinControl aPinControl) { return CardResponseAPDU.NoCard(); }
    }

    /// <summary>Hex text of bytes.</summary>
    public static class CardHex {
        public static string FromByteArray(byte[] vb) { return FromByteArray(vb, 0, vb.Length); }

        public static string FromByteArray(byte[] vb, int nOffset, int nLength) {
            StringBuilder sb = new StringBuilder();
            for (int i = 0; i < nLength; i++) {
                sb.Append(vb[nOffset + i].ToString("X2"));
            }
            return sb.ToString();
        }

        public static byte[] ToByteArray(string sHex) {
            byte[] vb = new byte[sHex.Length / 2];
            ToByteArray(sHex, vb, 0);
            return vb;
        }

        public static void ToByteArray(string sHex, byte[] vb, int nOffset) {
            for (int i = 0; i < sHex.Length / 2; i++) {
                vb[nOffset + i] = byte.Parse(sHex.Substring(2 * i, 2), NumberStyles.HexNumber);
            }
        }

        public static bool IsHex(string s) {
            foreach (char c in s) {
                if (!Uri.IsHexDigit(c)) {
                    return false;
                }
            }
            return true;
        }
    }

    /// <summary>A BER-TLV data object: a tag and either a value or a list of child objects.</summary>
    public class CardDataObject {
        public CardDataObject(int nTag) { Tag = nTag; List = new CardDataObjectList(); }
        public CardDataObject(int nTag, byte[] vbValue) : this(nTag) { Value = vbValue; }

        public int Tag { get; private set; }
        public byte[] Value { get; set; }
        public int Length { get { return Value == null ? 0 : Value.Length; } }
        public CardDataObjectList List { get; private set; }
        private bool IsConstructed { get { return (Tag > 0xFF ? Tag >> 8 : Tag) >= 0 && ((Tag > 0xFF ? Tag >> 8 : Tag) & 0x20) != 0; } }

        public string GetStringValue(Encoding aEncoding) { return Value == null ? null : aEncoding.GetString(Value); }

        public CardDataObject Find(int nTag, bool fRecursive) { return List.Find(nTag, fRecursive); }

        public static CardDataObject Parse(byte[] vb, ref int nIndex, ref int nMaxIndex, CardDataObjectEncoding nEncoding) {
            if (nIndex >= nMaxIndex || vb[nIndex] == 0x00 || vb[nIndex] == 0xFF) {
                return null;
            }
            int nTag = vb[nIndex++];
            if ((nTag & 0x1F) == 0x1F) {
                nTag = (nTag << 8) | vb[nIndex++];
            }
            int nLength = vb[nIndex++];
            if (nLength == 0x81) {
                nLength = vb[nIndex++];
            } else if (nLength == 0x82) {
                nLength = (vb[nIndex] << 8) | vb[nIndex + 1];
                nIndex += 2;
            }
            CardDataObject a = new CardDataObject(nTag);
            a.Value = new byte[nLength];
            Buffer.BlockCopy(vb, nIndex, a.Value, 0, nLength);
            if (a.IsConstructed) {
                int nChild = nIndex, nEnd = nIndex + nLength;
                CardDataObject aChild;
                while ((aChild = Parse(vb, ref nChild, ref nEnd, nEncoding)) != null) {
                    a.List.Add(aChild);
                }
            }
            nIndex += nLength;
            return a;
        }

        public byte[] Generate(CardDataObjectEncoding nEncoding) {
            byte[] vbValue = List.Count > 0 ? List.Generate(nEncoding) : (Value ?? new byte[0]);
            MemoryStream s = new MemoryStream();
            if (Tag > 0xFF) {
                s.WriteByte((byte) (Tag >> 8));
            }
            s.WriteByte((byte) Tag);
            if (vbValue.Length > 0xFF) {
                s.WriteByte(0x82); s.WriteByte((byte) (vbValue.Length >> 8)); s.WriteByte((byte) vbValue.Length);
            } else if (vbValue.Length > 0x7F) {
                s.WriteByte(0x81); s.WriteByte((byte) vbValue.Length);
            } else {
                s.WriteByte((byte) vbValue.Length);
            }
            s.Write(vbValue, 0, vbValue.Length);
            return s.ToArray();
        }
    }

    /// <summary>A list of TLV data objects.</summary>
    public class CardDataObjectList : List<CardDataObject> {
        public void Add(int nTag, byte[] vbValue) { Add(new CardDataObject(nTag, vbValue)); }

        public void Parse(byte[] vb) {
            int nIndex = 0, nMax = vb.Length;
            CardDataObject a;
            while ((a = CardDataObject.Parse(vb, ref nIndex, ref nMax, CardDataObjectEncoding.TLV)) != null) {
                Add(a);
            }
        }

        public CardDataObject Find(int nTag, bool fRecursive) {
            foreach (CardDataObject a in this) {
                if (a.Tag == nTag) {
                    return a;
                }
                CardDataObject aFound = fRecursive ? a.List.Find(nTag, true) : null;
                if (aFound != null) {
                    return aFound;
                }
            }
            return null;
        }

        public byte[] Generate(CardDataObjectEncoding nEncoding) {
            MemoryStream s = new MemoryStream();
            foreach (CardDataObject a in this) {
                byte[] vb = a.Generate(nEncoding);
                s.Write(vb, 0, vb.Length);
            }
            return s.ToArray();
        }
    }

    /// <summary>Algorithm references of the ZKA signature application.</summary>
    [Flags]
    public enum ZkaAlgRef {
        SHA1 = 0x10, RIPEMD160 = 0x20, SHA256 = 0x30, SHA384 = 0x40, SHA512 = 0x50,
        PKCS1_ENCRYPTED = 0x02, IEEE9796_2 = 0x01, PKCS1_PSS = 0x05,
        AUTH_PKCS1 = 0x82, AUTH_PKCS1_PSS = 0x85,
    }

    public enum ZkaKeyID {
        SignatureKeySignaturePrivateKey = 0x86,
        SignatureKeyAuthenticationPrivateKey = 0x87,
        SignatureKeyCipherPrivateKey = 0x88,
    }

    /// <summary>The ZKA signature application of a banking card. No card is here: it does not start,
    /// and every call answers "no card".</summary>
    public class ZkaSigApi {
        public const int NoCard = 0x6F00;

        public byte[] EFID { get { return null; } }
        public int SeccosVersion { get { return 0; } }
        public bool KeyFlag { get { return false; } }
        public CardExpress CardHandle { get { return null; } }

        public bool ZkaInitSignatureApplication(CardExpress aCard) { return false; }
        public void ZkaFiniSignatureApplication() { }
        public bool ZkaGetCsaPasswordChangeState() { return false; }
        public int ZkaVerifyCsaPassword(string sPin) { return NoCard; }
        public int ZkaVerifyCsaPasswordSecure() { return NoCard; }
        public int ZkaChangeCsaPassword(string sOldPin, string sNewPin) { return NoCard; }
        public int ZkaChangeCsaPasswordSecure() { return NoCard; }
        public byte[] ZkaReadNotepad(int nRecord) { return null; }
        public int ZkaWriteNotepad(int nRecord, byte[] vbNotepad) { return NoCard; }
        public byte[] ZkaReadPublicKey(ZkaKeyID nKey) { return null; }
        public byte[] ZkaReadCertificate(ZkaKeyID nKey) { return null; }
        public int ZkaReadKeyUsageCounter(ZkaKeyID nKey) { return -1; }
        public byte[] ZkaCsAuthentication(ZkaAlgRef nAlg, byte[] vbData) { return null; }
        public byte[] ZkaDigitalSignature(ZkaAlgRef nAlg, byte[] vbData) { return null; }
        public byte[] ZkaDecrypt(byte[] vbCrypt) { return null; }
    }
}
