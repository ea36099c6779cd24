using System;
using System.Collections;
using System.IO;

namespace Galvira.FinTS
{
  /// <summary>
  /// Class which represents the bank's "BPD" or "Bank Parameter Data". BPD are the basic
  /// parameters of the banking relationship, governing what a user may do with what communications
  /// access method, what order types he may use with what formatting restrictions, etc.
  /// </summary>
  /// <remarks>
  /// <para>
  /// Every BPD set begins with BPD header segment, the "HIBPA".
  /// One or more segments listing the bank's supported order types follows, with more details
  /// possibly given in ensuing "HIPINS", "DIPINS" or similar parameter segments.
  /// </para>
  /// <para>
  /// <see cref="FinBankParamData"/> holds a Bank Parameter Data set.
  /// Instances are created by reading the parameter data from a stream. The BPD can be
  /// accessed by using the indexer interface, or though the convenience properties which belong
  /// to well known parameters like HIBPA, HISHV or HIKOM.
  /// </para>
  /// </remarks>
  public sealed class FinBankParamData : IEnumerable
  {
    /// <summary>
    /// Constructor which creates an empty instance of BPD.
    /// </summary>
    public FinBankParamData()
    {
    }

    /// <summary>
    /// Constructor which creates an instance of BPD using only HIBPA.
    /// </summary>
    public FinBankParamData(FinSegment aHIBPA)
    {
      if (aHIBPA == null)
        throw new ArgumentNullException();

      if (aHIBPA.Type != "HIBPA")
        throw new ArgumentException();

      m_aBPDSequence.Add(aHIBPA);
    }

    /// <summary>
    /// Returns true only if this instance is representing an empty, unusable BPD.
    /// </summary>
    public bool IsEmpty
    {
      get { return m_aBPDSequence.Count == 0; }
    }

    /// <summary>
    /// Restores this instance to its default constructor state.
    /// </summary>
    public void Clear()
    {
      // Cached segment references and the parameter start index must be reset with the sequence,
      // or stale HIPINS/HISHV values would survive.
      m_aBPDSequence.Clear();
      m_aHIPINS = null;
      m_aDIPINS = null;
      m_aHISHV  = null;
      m_iFirstParamData = 0;
    }

    // Adds a BPD segment to this BPD.
    // Done when reading BDP from bank.
    internal void Add(FinSegment aBPDSegment)
    {
      switch (aBPDSegment.Type)
      {
        case "DIPINS":
          m_aDIPINS = aBPDSegment;
          break;
        case "HIPINS":
          m_aHIPINS = aBPDSegment;
          break;
        case "HISHV":
          m_aHISHV = new FinSecurityMethodParam(aBPDSegment);
          break;
      }

      // The first segment whose type has six characters marks where parameter segments begin;
      // HIBPA has five, so it is skipped. Zero doubles as "not yet set", so a six-character
      // segment at index 0 would leave the marker unset for the next one.
      if (m_iFirstParamData == 0 && aBPDSegment.Type.Length == 6)
        m_iFirstParamData = m_aBPDSequence.Count;

      m_aBPDSequence.Add(aBPDSegment);
    }

    /// <summary>
    /// Direct access to the HIBPA.
    /// </summary>
    public FinSegment HIBPA
    {
      get
      {
        if (IsEmpty)
          throw new InvalidOperationException("HIBPA: No BPD segments are available.");

        // HIBPA is expected at index 0; every HIBPA-based property throws when the first segment
        // is something else.
        FinSegment aHIBPA = m_aBPDSequence[0];
        if (aHIBPA.Type != "HIBPA")
          throw new InvalidOperationException("HIBPA: First BPD segment is no HIBPA segment.");

        return aHIBPA;
      }
    }

    /// <summary>
    /// The bank's SWIFT country code as from HIBPA.
    /// </summary>
    public string CountryCode
    {
      get { return HIBPA.GetStringElement(3, 1); }
    }

    /// <summary>
    /// The bank's national bank code as from HIBPA.
    /// </summary>
    public string BankCode
    {
      get { return HIBPA.GetStringElement(3, 2); }
    }

    /// <summary>
    /// The bank's version level as from HIBPA.
    /// </summary>
    public int Version
    {
      get { return HIBPA.GetIntegerElement(2, 1); }
    }

    /// <summary>
    /// The bank's name as from HIBPA.
    /// </summary>
    public string BankName
    {
      get { return HIBPA.GetStringElement(4, 1); }
    }

    /// <summary>
    /// The maximum number of order types in one message as from HIBPA.
    /// </summary>
    public int MaxOrderTypes
    {
      get { return HIBPA.GetIntegerElement(5, 1); }
    }

    /// <summary>
    /// An array of <see cref="FinLanguage"/> values as from HIBPA.
    /// </summary>
    public FinLanguage[] Languages
    {
      get
      {
        // MaxGD gives the element count of group 6, so the array length follows what the bank
        // sent; elements are 1-based, the array 0-based.
        int nLanguages = HIBPA.MaxGD(6);
        FinLanguage[] vLanguages = new FinLanguage[nLanguages];
        for (int i = 1; i <= nLanguages; i++)
          vLanguages[i - 1] = (FinLanguage)HIBPA.GetIntegerElement(6, i);
        return vLanguages;
      }
    }

    /// <summary>
    /// An array containing all FinTS protocol version the bank supports.
    /// </summary>
    public int[] FinTSVersions
    {
      get
      {
        int nVersions = HIBPA.MaxGD(7);
        int[] vVersions = new int[nVersions];
        for (int i = 1; i <= nVersions; i++)
          vVersions[i - 1] = HIBPA.GetIntegerElement(7, i);
        return vVersions;
      }
    }

    /// <summary>
    /// The maximum size in bytes of a FinTS message as from HIBPA.
    /// </summary>
    public int MaxMsgSize
    {
      get { return HIBPA.GetIntegerElement(8, 1); }
    }

    /// <summary>
    /// The minimum timeout in seconds for a synchronous communication as from HIBPA.
    /// </summary>
    public int MinTimeout
    {
      get { return HIBPA.GetIntegerElement(9, 1); }
    }

    /// <summary>
    /// The maximum timeout in seconds for a synchronous communication as from HIBPA.
    /// </summary>
    public int MaxTimeout
    {
      get { return HIBPA.GetIntegerElement(10, 1); }
    }

    /// <summary>
    /// Direct access to the HIKOM.
    /// </summary>
    public FinSegment HIKOM
    {
      get { return m_aBPDSequence.FindSegment("HIKOM", 0); }
    }

    /// <summary>
    /// Direct access to the HISHV.
    /// </summary>
    public FinSegment HISHV
    {
      get
      {
        if (m_aHISHV != null)
          return m_aHISHV.HISHV;
        return null;
      }
    }

    /// <summary>
    /// The <see cref="FinSecurityMethodParam"/> of the desired security method.
    /// Derived from HISHV.
    /// </summary>
    public FinSecurityMethodParam SecurityMethodParam
    {
      get { return m_aHISHV; }
    }

    /// <summary>
    /// Direct access to the HIKPV.
    /// </summary>
    public FinSegment HIKPV
    {
      get { return m_aBPDSequence.FindSegment("HIKPV", 0); }
    }

    /// <summary>
    /// The minimum length requirement for a PIN.
    /// </summary>
    public int MinLenPin
    {
      get
      {
        int nLen = 0;

        if (m_aHIPINS != null)
        {
          // A zero read from HIPINS is taken as "not specified" and mapped to a minimum of 1; with
          // only DIPINS the fixed value 1 is used, and with neither the result is 0.
          nLen = m_aHIPINS.GetIntegerElement(5, 1);
          if (nLen == 0)
            nLen = 1;
        }
        else if (m_aDIPINS != null)
          nLen = 1;

        return nLen;
      }
    }

    /// <summary>
    /// The maximum length requirement for a PIN.
    /// </summary>
    public int MaxLenPin
    {
      get
      {
        int nLen = 0;

        if (m_aHIPINS != null)
        {
          // Zero means unspecified and becomes 99; a DIPINS-only BPD uses 6.
          nLen = m_aHIPINS.GetIntegerElement(5, 2);
          if (nLen == 0)
            nLen = 99;
        }
        else if (m_aDIPINS != null)
          nLen = 6;

        return nLen;
      }
    }

    /// <summary>
    /// The maximum length requirement for a TAN.
    /// </summary>
    public int MaxLenTan
    {
      get
      {
        int nLen = 0;

        if (m_aHIPINS != null)
        {
          // Zero means unspecified and becomes 99; a DIPINS-only BPD uses 35.
          nLen = m_aHIPINS.GetIntegerElement(5, 3);
          if (nLen == 0)
            nLen = 99;
        }
        else if (m_aDIPINS != null)
          nLen = 35;

        return nLen;
      }
    }

    /// <summary>
    /// The formatting requirement about user ids with respect to banking user ids.
    /// Expressed as text or regular expression.
    /// </summary>
    public string TextUserID
    {
      get
      {
        if (m_aHIPINS != null)
          return m_aHIPINS.GetStringElement(5, 4);
        return null;
      }
    }

    /// <summary>
    /// The formatting requirement about user ids with respect to banking customer ids.
    /// Expressed as text or regular expression.
    /// </summary>
    public string TextCustID
    {
      get
      {
        if (m_aHIPINS != null)
          return m_aHIPINS.GetStringElement(5, 5);
        return null;
      }
    }

    /// <summary>
    /// Direct access to the HIPINS.
    /// </summary>
    public FinSegment HIPINS
    {
      get { return m_aHIPINS; }
    }

    /// <summary>
    /// Direct access to the DIPINS.
    /// </summary>
    public FinSegment DIPINS
    {
      get { return m_aDIPINS; }
    }

    /// <summary>
    /// Finds the requested <see cref="FinCommService"/>'s connect string in the HIKOM.
    /// </summary>
    public string FindCommAddress(FinCommService nCommService)
    {
      FinSegment aHIKOM = HIKOM;
      if (aHIKOM != null)
      {
        // Groups 4 through 12 are checked as service/address pairs; the first match with a
        // non-empty address wins.
        for (int i = 4; i < 13; i++)
        {
          FinCommService nElemCommService = (FinCommService)aHIKOM.GetIntegerElement(i, 1);
          string sCommAddress = aHIKOM.GetStringElement(i, 2);
          if (nElemCommService == nCommService && sCommAddress != null && sCommAddress != "")
            return sCommAddress;
        }
      }
      return null;
    }

    /// <summary>
    /// Searches BPD for a FinTS segment of the specified type and highest version.
    /// </summary>
    /// <param name="sSegmentType">Type of segment to search for, for instance "HKPAE" for PAE.</param>
    /// <param name="nMaxSegmentVersion">Highest potential version of segment, e.g. 1.</param>
    /// <returns>The segment or null if not found.</returns>
    public FinSegment FindParameterSegment(string sSegmentType, int nMaxSegmentVersion)
    {
      return m_aBPDSequence.FindSegment(sSegmentType, nMaxSegmentVersion);
    }

    /// <summary>
    /// Returns 1 if the specified segment type requires a TAN, 0 if it does not.
    /// Returns -1 if this is unknown.
    /// </summary>
    public int TanRequired(string sSegmentType)
    {
      if (sSegmentType == null)
        throw new ArgumentNullException();
      if (sSegmentType.Length == 0)
        throw new ArgumentOutOfRangeException();

      FinSegment aHIPINS = null;
      int nTanRequired = -1;

      int nDEG     = 0;
      int nDEIndex = 0;

      if (m_aHIPINS != null)
      {
        aHIPINS = m_aHIPINS;
        // HIPINS keeps its pairs in group 5 starting at element 6; DIPINS keeps them in group 4
        // starting at element 1.
        nDEG     = 5;
        nDEIndex = 6;
      }
      else if (m_aDIPINS != null)
      {
        aHIPINS = m_aDIPINS;
        nDEG     = 4;
        nDEIndex = 1;
      }
      else
        return nTanRequired;
        
      // Entries are pairs of segment type and TAN flag in consecutive elements; the scan stops at
      // the first missing type, so one gap hides every later entry.
      while (true)
      {
        if (aHIPINS.GetStringElement(nDEG, nDEIndex) == null)
          break;

        if (aHIPINS.GetStringElement(nDEG, nDEIndex) == sSegmentType)
        {
          nTanRequired = aHIPINS.GetBoolElement(nDEG, nDEIndex + 1) ? 1 : 0;
          break;
        }

        nDEIndex += 2;
      }

      return nTanRequired;
    }

    /// <summary>
    /// Returns the number of parameter segments in this instance.
    /// </summary>
    public int Count
    {
      get
      {
        if (IsEmpty)
          throw new InvalidOperationException("Count: No BPD segments are available.");

        // Count and the indexer see only segments from m_iFirstParamData on, so HIBPA and any
        // other leading segments stay hidden from index access.
        return m_aBPDSequence.Count - m_iFirstParamData;
      }
    }

    /// <summary>
    /// Accesses a parameter segment by index.
    /// </summary>
    public FinSegment this[int i]
    {
      get
      {
        if (IsEmpty)
          throw new InvalidOperationException("Indexer: No BPD segments are available.");

        // No bounds check beyond the sequence's own; negative indices reach into the header
        // segments.
        return m_aBPDSequence[m_iFirstParamData + i];
      }
    }

    /// <summary>
    /// Retrieves an enumerator object which iterates over the parameter segments.
    /// </summary>
    public IEnumerator GetEnumerator()
    {
      return new FinParamDataEnumerator(this);
    }

    /// <summary>
    /// Writes this instance of BPD to a stream.
    /// </summary>
    public void Write(Stream aStream)
    {
      if (aStream == null)
        throw new ArgumentNullException();

      m_aBPDSequence.Write(aStream, false);
    }

    /// <summary>
    /// Reads a complete FinTS BPD from a stream.
    /// </summary>
    public static FinBankParamData Read(Stream aStream)
    {
      if (aStream == null)
        throw new ArgumentNullException();

      FinBankParamData aBPD = new FinBankParamData();

      while (true)
      {
        // Reads segments until Read returns null; int.MaxValue places no size limit on a single
        // segment.
        FinSegment aBPDSegment = FinSegment.Read(aStream, int.MaxValue, true);
        if (aBPDSegment == null)
          break;

        aBPD.Add(aBPDSegment);
      }

      return aBPD;
    }

    private FinSegments m_aBPDSequence = new FinSegments();

    // Direct references to selected segments:
    private FinSegment            m_aHIPINS = null;
    private FinSegment            m_aDIPINS = null;
    private FinSecurityMethodParam m_aHISHV = null;
    
    // First paramater segment in m_aBPDSequence.
    private int m_iFirstParamData = 0;
  }
}
