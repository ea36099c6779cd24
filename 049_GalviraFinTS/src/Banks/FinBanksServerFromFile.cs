using System;
using System.Collections.Generic;

namespace Galvira.FinTS.Banks {
  /// <summary>
  /// Implementation of FinBanksServer based on a banks file.
  /// <seealso cref="FinBanksServer"/>
  /// </summary>
  public class FinBanksServerFromFile: FinBanksServer {
    /// <summary>
    /// Every string property stores only an ID into this file's string table, so this object cannot
    /// be moved to another banks file.
    /// </summary>
    private FinBanksFile   m_aBanksFile;

    private ushort         m_nServerID;

    private ushort         m_nVersion;

    private ushort         m_nTcpCommID;
    private ushort         m_nHttpCommID;
    private ushort         m_nUserLabelID;
    private ushort         m_nCustLabelID;
    private ushort         m_nAdviceID;
    private ushort         m_nUseBankCodeID;

    private List<FinBanksTanProcInfo>      m_vTanProcs;

    private ushort         m_nValidFromDaysCount;


    /// <summary>
    /// Creates an empty FinBanksServerFromFile object for the specified banks file.
    /// </summary>
    public FinBanksServerFromFile(FinBanksFile aBanksFile) {
      m_aBanksFile = aBanksFile;

      // Decode appends to this list, so decoding into an object that already holds procedures
      // keeps the old entries.
      m_vTanProcs = new List<FinBanksTanProcInfo>();
    }


    /// <summary>
    /// Gets the banks file that this server object is based on.
    /// </summary>
    public FinBanksFile BanksFile {
      get { return m_aBanksFile; }
    }


    /// <summary>
    /// Internal server ID within the banks file.
    /// </summary>
    internal ushort ServerID {
      get { return m_nServerID; }
      set { m_nServerID = value; }
    }


    /// <summary>
    /// Gets/sets the version number of the FinTS banks protocol.
    /// </summary>
    public override int Version {
      get { return m_nVersion; }
      set {
        // Limited to three digits; the value is stored in an unsigned 16 bit word.
        if(value<0 || value>999) throw new ArgumentOutOfRangeException();
        m_nVersion = (ushort)value;
      }
    }


    /// <summary>
    /// Gets/sets the Internet address of the TCP gateway.
    /// </summary>
    public override string TcpCommAddress {
      // Each set adds a string to the shared table and keeps only its ID; the text itself lives in
      // the banks file.
      set { m_nTcpCommID = m_aBanksFile.AddString(value); }
      get { return m_aBanksFile.FindString(m_nTcpCommID); }
    }


    /// <summary>
    /// Gets/sets the URL of the HTTP/HTTPS gateway.
    /// </summary>
    public override string HttpCommAddress {
      set { m_nHttpCommID = m_aBanksFile.AddString(value); }
      get { return m_aBanksFile.FindString(m_nHttpCommID); }
    }


    /// <summary>
    /// Gets/sets the description text for the bank's user ID.
    /// </summary>
    public override string UserLabel {
      set { m_nUserLabelID = m_aBanksFile.AddString(value); }
      get { return m_aBanksFile.FindString(m_nUserLabelID); }
    }


    /// <summary>
    /// Gets/sets the description text for the bank's customer ID.
    /// </summary>
    public override string CustLabel {
      set { m_nCustLabelID = m_aBanksFile.AddString(value); }
      get { return m_aBanksFile.FindString(m_nCustLabelID); }
    }


    /// <summary>
    /// Gets/sets an advice text for this server entry.
    /// </summary>
    public override string Advice {
      set { m_nAdviceID = m_aBanksFile.AddString(value); }
      get { return m_aBanksFile.FindString(m_nAdviceID); }
    }


    /// <summary>
    /// Gets/sets the bank code that the FinTS communication protocol should connect to.
    /// </summary>
    public override string UseBankCode {
      set { m_nUseBankCodeID = m_aBanksFile.AddString(value); }
      get { return m_aBanksFile.FindString(m_nUseBankCodeID); }
    }


    /// <summary>
    /// The number of TAN procedures defined for this server.
    /// </summary>
    public override int TanProcCount {
      get { return m_vTanProcs.Count; }
    }


    /// <summary>
    /// Adds the TAN procedures supported by this server. A trailing "~" marks a
    /// procedure that requires a TAN media name.
    /// </summary>
    public void SetTanProcs(string[] vsTanProcs) {
      // Entries are appended, never replaced, so calling this twice yields duplicates; a null
      // array throws.
      foreach(string s in vsTanProcs) {
        // Starts from default so flags and function code are zero before the media name bit is
        // set.
        FinBanksTanProcInfo info = default(FinBanksTanProcInfo);
        info.m_nTanProcID = m_aBanksFile.AddString(s);
        // The "~" marker is read from the text as given, and the full text including "~" is what
        // goes into the string table.
        info.TanMediaNameReqd = s.EndsWith("~");
        m_vTanProcs.Add(info);
      }
    }


    /// <summary>
    /// The TAN procedures supported by this server.
    /// </summary>
    /// <param name="sBankCode">Bank code passed on to each TAN procedure info.</param>
    public override FinTanProcInfo[] GetTanProcInfos(string sBankCode) {
      FinTanProcInfo[] vResults = new FinTanProcInfo[m_vTanProcs.Count];

      for(int n=0; n<m_vTanProcs.Count; n++) {
        FinBanksTanProcInfo info = m_vTanProcs[n];
        string sTanProcID = m_aBanksFile.FindString(info.m_nTanProcID);
        // The stored string keeps the trailing "~" marker; it is stripped here so callers see the
        // plain procedure ID, while the flag carries the media name requirement.
        sTanProcID = sTanProcID.TrimEnd(new char[] {'~' });
        bool fTanMediaEntry = info.TanMediaNameReqd;
        vResults[n] = new FinTanProcInfo(sTanProcID, sBankCode, fTanMediaEntry);
      }

      return vResults;
    }


    /// <summary>
    /// Gets/sets the date that the current protocol version of the server can be used
    /// starting. Stored as a day count from the banks file base date, clamped to the
    /// range of an unsigned 16 bit value.
    /// </summary>
    public override DateTime ValidFrom {
      get {
        DateTime dt = FinBanksInfo.BASEDATE;
        dt = dt.AddDays(m_nValidFromDaysCount);
        return dt;
      }
      set {
        TimeSpan ts = value - FinBanksInfo.BASEDATE;
        // Days truncates toward zero, so a time of day before the base date still yields 0 and no
        // partial day is kept.
        int nDays = ts.Days;
        // Dates before the base date clamp to day 0 instead of throwing, so reading back returns
        // the base date.
        if(nDays < 0) {
          m_nValidFromDaysCount = UInt16.MinValue;
          return;
        }
        // Dates past 65535 days clamp to the maximum, so reading back gives a different date than
        // was set.
        if(nDays > UInt16.MaxValue) {
          m_nValidFromDaysCount = UInt16.MaxValue;
          return;
        }
        m_nValidFromDaysCount = (ushort)nDays;
      }
    }


    /// <summary>
    /// Encodes the state of this object into a record in a memory buffer, usually to be
    /// written into a banks file. The caller is responsible for ensuring that the buffer
    /// is large enough.
    /// </summary>
    internal int Encode(byte[] vbBuffer, int nOffset, int nFileVersion) {
      // File version 1 uses the short layout without ValidFrom and TAN flags; every other version
      // uses the extended layout, which must match Decode.
      if(nFileVersion == 1) return _Encode(vbBuffer, nOffset);
      return _EncodeExtendedRecord(vbBuffer, nOffset);
    }


    /// <summary>
    /// Layout: identifier word, eleven 16 bit fields, count byte, sub record size byte, then 4
    /// bytes per TAN procedure.
    /// </summary>
    private int _EncodeExtendedRecord(byte[] vbBuffer, int nOffset) {
      int nSaveOffset = nOffset;

      // Identifier word
      FinBanksFile.EncodeWord(0x9000, vbBuffer, nOffset);
      nOffset += 2;

      // ServerID
      FinBanksFile.EncodeWord((ushort)ServerID, vbBuffer, nOffset);
      nOffset += 2;

      // Flags
      FinBanksFile.EncodeWord((ushort)this.Flags, vbBuffer, nOffset);
      nOffset += 2;

      // Version
      FinBanksFile.EncodeWord((ushort)m_nVersion, vbBuffer, nOffset);
      nOffset += 2;

      // RDH version set
      FinBanksFile.EncodeWord((ushort)this.RdhVersionSet, vbBuffer, nOffset);
      nOffset += 2;

      // Comm process strings
      FinBanksFile.EncodeWord(m_nTcpCommID, vbBuffer, nOffset);
      nOffset += 2;
      FinBanksFile.EncodeWord(m_nHttpCommID, vbBuffer, nOffset);
      nOffset += 2;

      // User label and customer label and advice
      FinBanksFile.EncodeWord(m_nUserLabelID, vbBuffer, nOffset);
      nOffset += 2;
      FinBanksFile.EncodeWord(m_nCustLabelID, vbBuffer, nOffset);
      nOffset += 2;
      FinBanksFile.EncodeWord(m_nAdviceID, vbBuffer, nOffset);
      nOffset += 2;
      FinBanksFile.EncodeWord(m_nUseBankCodeID, vbBuffer, nOffset);
      nOffset += 2;

      // ValidFromDays
      FinBanksFile.EncodeWord(m_nValidFromDaysCount, vbBuffer, nOffset);
      nOffset += 2;

      // TAN proc count
      byte fbRecSize = (byte)m_vTanProcs.Count;
      vbBuffer[nOffset] = fbRecSize;
      nOffset += 1;
      // Length of sub record in bytes
      byte fbSubRecSize = 4;
      vbBuffer[nOffset] = fbSubRecSize;
      nOffset += 1;

      foreach(FinBanksTanProcInfo info in m_vTanProcs) {
        FinBanksFile.EncodeWord(info.m_nTanProcID, vbBuffer, nOffset);
        nOffset += 2;
        vbBuffer[nOffset] = info.m_fFlags;
        nOffset++;
        vbBuffer[nOffset] = info.m_nFunctionCode;
        nOffset++;
      }

      int nTotalSize = nOffset - nSaveOffset;

      // The second byte of the identifier word is overwritten with the record length, so a record
      // longer than 255 bytes wraps silently. With 3 TAN procedures the record is 26 + 2 + 3*4 =
      // 40 bytes.
      vbBuffer[nSaveOffset + 1] = (byte)nTotalSize;

      return nTotalSize;
    }


    /// <summary>
    /// Layout: identifier word, ten 16 bit fields, then one string ID word per TAN procedure with
    /// no count.
    /// </summary>
    private int _Encode(byte[] vbBuffer, int nOffset) {
      int nSaveOffset = nOffset;

      // Identifier word
      FinBanksFile.EncodeWord(0x9000, vbBuffer, nOffset);
      nOffset += 2;

      // ServerID
      FinBanksFile.EncodeWord((ushort)ServerID, vbBuffer, nOffset);
      nOffset += 2;

      // Flags
      FinBanksFile.EncodeWord((ushort)this.Flags, vbBuffer, nOffset);
      nOffset += 2;

      // Version
      FinBanksFile.EncodeWord((ushort)m_nVersion, vbBuffer, nOffset);
      nOffset += 2;

      // RDH version set
      FinBanksFile.EncodeWord((ushort)this.RdhVersionSet, vbBuffer, nOffset);
      nOffset += 2;

      // Comm string IDs
      FinBanksFile.EncodeWord(m_nTcpCommID, vbBuffer, nOffset);
      nOffset += 2;
      FinBanksFile.EncodeWord(m_nHttpCommID, vbBuffer, nOffset);
      nOffset += 2;

      // UserLabelID and CustLabelID and AdviceID
      FinBanksFile.EncodeWord(m_nUserLabelID, vbBuffer, nOffset);
      nOffset += 2;
      FinBanksFile.EncodeWord(m_nCustLabelID, vbBuffer, nOffset);
      nOffset += 2;
      FinBanksFile.EncodeWord(m_nAdviceID, vbBuffer, nOffset);
      nOffset += 2;
      FinBanksFile.EncodeWord(m_nUseBankCodeID, vbBuffer, nOffset);
      nOffset += 2;

      //[TanProc]
      foreach(FinBanksTanProcInfo info in m_vTanProcs) {
        FinBanksFile.EncodeWord(info.m_nTanProcID, vbBuffer, nOffset);
        nOffset += 2;
      }

      // Overwrite record size
      int nTotalSize = nOffset - nSaveOffset;

      // The record length replaces the low half of the identifier word written first; with 2 TAN
      // procedures the size is 22 + 4 = 26.
      vbBuffer[nSaveOffset + 1] = (byte)nTotalSize;

      return nTotalSize;
    }


    /// <summary>
    /// Decodes the state of this object from a record in a memory buffer read from banks file.
    /// </summary>
    internal void Decode(byte[] vbBuffer, int nStartOffset, int nEndOffset, int nFileVersion) {
      // Must select the same layout that Encode used for this file version, otherwise fields are
      // read at wrong offsets.
      if(nFileVersion == 1) {
        _Decode(vbBuffer, nStartOffset, nEndOffset);
        return;
      }
      _DecodeExtendedRecord(vbBuffer, nStartOffset, nEndOffset);
    }


    private void _DecodeExtendedRecord(byte[] vbBuffer, int nStartOffset, int nEndOffset) {
      // Skip identifier
      nStartOffset += 2;

      // ServerID
      m_nServerID = FinBanksFile.DecodeWord(vbBuffer, nStartOffset);
      nStartOffset += 2;

      // Flags
      Flags = (FinBanksServerFlags)FinBanksFile.DecodeWord(vbBuffer, nStartOffset);
      nStartOffset += 2;

      // Version
      m_nVersion = FinBanksFile.DecodeWord(vbBuffer, nStartOffset);
      nStartOffset += 2;

      // RDH version set
      this.RdhVersionSet = (FinBanksRdhVersionSet)FinBanksFile.DecodeWord(vbBuffer, nStartOffset);
      nStartOffset += 2;

      // CommString IDs
      m_nTcpCommID = FinBanksFile.DecodeWord(vbBuffer, nStartOffset);
      nStartOffset += 2;
      m_nHttpCommID = FinBanksFile.DecodeWord(vbBuffer, nStartOffset);
      nStartOffset += 2;

      // UserLabelID and CustLabelID and AdviceID
      m_nUserLabelID = FinBanksFile.DecodeWord(vbBuffer, nStartOffset);
      nStartOffset += 2;
      m_nCustLabelID = FinBanksFile.DecodeWord(vbBuffer, nStartOffset);
      nStartOffset += 2;
      m_nAdviceID = FinBanksFile.DecodeWord(vbBuffer, nStartOffset);
      nStartOffset += 2;
      m_nUseBankCodeID = FinBanksFile.DecodeWord(vbBuffer, nStartOffset);
      nStartOffset += 2;

      // ValidFromDays
      m_nValidFromDaysCount = FinBanksFile.DecodeWord(vbBuffer, nStartOffset);
      nStartOffset += 2;

      // TAN proc count
      byte fbRecSize = vbBuffer[nStartOffset];
      nStartOffset++;

      // Length of sub record in bytes
      byte fbSubRecSize = vbBuffer[nStartOffset];
      nStartOffset++;

      // The loop trusts the stored count and never checks nEndOffset, so a truncated buffer throws
      // IndexOutOfRangeException.
      for(int i=0; i<fbRecSize; i++) {
        int n = nStartOffset;
        FinBanksTanProcInfo info;
        info.m_nTanProcID = FinBanksFile.DecodeWord(vbBuffer, n);
        n += 2;
        info.m_fFlags = vbBuffer[n];
        n++;
        info.m_nFunctionCode = vbBuffer[n];
        n++;
        m_vTanProcs.Add(info);

        // Advances by the stored sub record size rather than the 4 bytes consumed, so longer sub
        // records from newer writers are skipped correctly.
        nStartOffset += fbSubRecSize;
      }
    }


    internal void _Decode(byte[] vbBuffer, int nStartOffset, int nEndOffset) {
      // Skip identifier
      nStartOffset += 2;

      // ServerID
      m_nServerID = FinBanksFile.DecodeWord(vbBuffer, nStartOffset);
      nStartOffset += 2;

      // Flags
      Flags = (FinBanksServerFlags)FinBanksFile.DecodeWord(vbBuffer, nStartOffset);
      nStartOffset += 2;

      // Version
      m_nVersion = FinBanksFile.DecodeWord(vbBuffer, nStartOffset);
      nStartOffset += 2;

      // RDH version set
      this.RdhVersionSet = (FinBanksRdhVersionSet)FinBanksFile.DecodeWord(vbBuffer, nStartOffset);
      nStartOffset += 2;

      // CommString IDs
      m_nTcpCommID = FinBanksFile.DecodeWord(vbBuffer, nStartOffset);
      nStartOffset += 2;
      m_nHttpCommID = FinBanksFile.DecodeWord(vbBuffer, nStartOffset);
      nStartOffset += 2;

      // UserLabelID and CustLabelID and AdviceID
      m_nUserLabelID = FinBanksFile.DecodeWord(vbBuffer, nStartOffset);
      nStartOffset += 2;
      m_nCustLabelID = FinBanksFile.DecodeWord(vbBuffer, nStartOffset);
      nStartOffset += 2;
      m_nAdviceID = FinBanksFile.DecodeWord(vbBuffer, nStartOffset);
      nStartOffset += 2;
      m_nUseBankCodeID = FinBanksFile.DecodeWord(vbBuffer, nStartOffset);
      nStartOffset += 2;

      // TanProc
      while(nStartOffset < nEndOffset) {
        // Version 1 records carry only the string ID, so flags and function code stay zero and
        // TanMediaNameReqd reads false for every decoded entry.
        FinBanksTanProcInfo info = default(FinBanksTanProcInfo);
        info.m_nTanProcID = FinBanksFile.DecodeWord(vbBuffer, nStartOffset);
        nStartOffset += 2;
        m_vTanProcs.Add(info);
      }
    }


    /// <summary>
    /// Holds only a string table ID plus flag bits, so the procedure text is resolved through the
    /// banks file at read time.
    /// </summary>
    private struct FinBanksTanProcInfo {
      /// <summary>
      /// Reference to the string for the TAN procedure.
      /// </summary>
      public ushort    m_nTanProcID;

      /// <summary>
      /// Flags are:
      /// Bit 1  Ind="1": Der Sicherheitsprozess über die TAN-Erzeugung muss gesondert angestoßen werden und liefert als Ergebnis eine TAN-Medienbezeichnung. Dies ist für die Nutzung von mobileTAN nötig.
      /// 
      /// Bits 2-8  Reserved, =0
      /// </summary>
      public byte      m_fFlags;

      /// <summary>
      /// Function code of the TAN process.
      /// </summary>
      public byte      m_nFunctionCode;

      public bool TanMediaNameReqd {
        get { return (m_fFlags & 1) == 1; }
        set {
          byte fB;
          if(value)
            fB = 1;
          else
            fB = 0;
          // Clears bit 0 and then sets it from the value, leaving the reserved higher bits
          // unchanged.
          m_fFlags = (byte)((m_fFlags & ~1) | fB);
        }
      }
    }
  }
}
