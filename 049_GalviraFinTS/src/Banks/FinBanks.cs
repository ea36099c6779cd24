using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Text;

namespace Galvira.FinTS.Banks {
  /// <summary>
  /// Bank directory sorted by bank code and then ValidFrom. Names and servers are held in ID-keyed
  /// dictionaries shared between banks.
  /// </summary>
  public class FinBanksFile : ICollection, IEnumerable
  {
    private const int DEFAULTBANKSCAPACITY = 5000;

    private static System.Text.Encoding g_aEncoding = System.Text.Encoding.GetEncoding(
                                                                          1252);

    private System.Collections.Generic.List<object> m_vBanks =
                       new System.Collections.Generic.List<object>(DEFAULTBANKSCAPACITY);
    private System.Collections.Generic.Dictionary<ushort, string> m_vStrings =
                  new System.Collections.Generic.Dictionary<ushort, string>();
    private System.Collections.Generic.Dictionary<ushort, FinBanksServer> m_vServers =
                 new System.Collections.Generic.Dictionary<ushort, FinBanksServer>();

    private ushort m_nMaxStringID;
    private ushort m_nMaxServerID;

    private const string FILEPREAMBLE = "Galvira.FinBanks.dat\r\n";
    private const string FILEPREAMBLE_VERSION_2 = "Galvira.FinBanks.002\r\n";
    private const int FILEPREAMBLELENGTH = 24;

    // Newest FinBanks.dat file version that we can read and write.
    private const int NEWESTFILEVERSION = 2;
    
    public int Count {
      get {
        return m_vBanks.Count;
      }
    }

    public void Clear() {
      m_vBanks.Clear();
      m_vStrings.Clear();
      m_vServers.Clear();
      m_nMaxStringID = 0;
      m_nMaxServerID = 0;
    }

    #region ICollection Members
    public void CopyTo(Array vArray, int nIndex) {
      ((ICollection)m_vBanks).CopyTo(vArray, nIndex);
    }

    public IEnumerator GetEnumerator() {
      return m_vBanks.GetEnumerator();
    }

    bool ICollection.IsSynchronized {
      get { return ((ICollection)m_vBanks).IsSynchronized; }
    }

    Object ICollection.SyncRoot {
      get { return ((ICollection)m_vBanks).SyncRoot; }
    }
    #endregion
    #region Show identity of banks.data file
    /// <summary>
    /// Returns the newest file version that this API can understand.
    /// </summary>
    public int NewestFileVersion {
      get { return NEWESTFILEVERSION; }
    }
    #endregion
    #region Add a bank
    public void AddBank(FinBanksInfoFromFile aBank) {

      if(aBank == null) {
        throw new ArgumentException();
      }

      if(aBank.BankCode == null || aBank.BanksFile != this) {
        throw new ArgumentException();
      }

      if(aBank.WasAdded) {
        throw new InvalidOperationException();
      }

      // A null comparer makes BinarySearch use the elements' IComparable. CompareTo accepts a
      // plain string and compares it against the bank code. Any entry with this code may be hit,
      // not necessarily the first one.
      int nIndex = m_vBanks.BinarySearch( 0, m_vBanks.Count, aBank.BankCode, null);

      if(nIndex >= 0) {

        // A bank with the same BankCode already exists. Find proper index to insert a new
        // bank after.

        int nInsertIndex = _FindProperSortInsertIndex( aBank, nIndex);

        // Inserting at this index keeps versions of one bank code in ValidFrom order.
        m_vBanks.Insert( nInsertIndex, aBank);
      }
      else {
        // No other bank with that bank code. 
        // Finally we can insert our bank at the proper place in the bank array:

        m_vBanks.Insert( ~nIndex, aBank);
      }

      aBank.WasAdded = true;
    }

    // Searches for other entries of a bank by the index with which we found
    // that bank. Return the index where we can insert aNewBank as a predecessor or succesor of these
    // banks
    private int _FindProperSortInsertIndex(FinBanksInfoFromFile aNewBank,
                                            int nStartingIndex)
    {
      // Entries with equal ValidFrom count as not later, so the search goes toward predecessors.
      bool   fatNewBankValidFrom;          // new bank has higher validFrom then old one
                                          // It dictates in what direction we search

      System.DateTime validFromDate = (m_vBanks[nStartingIndex] as FinBanksInfoFromFile).ValidFrom;
      fatNewBankValidFrom =  aNewBank.ValidFrom > validFromDate;

      if(_HasNeighbors(nStartingIndex) == true) {

        if(fatNewBankValidFrom == true) {

          if(_HasSuccessor(nStartingIndex) == true) {

            // Search for successor
            return _FindInsertIndexInSuccessors(aNewBank, nStartingIndex);
          }
          else {
            return nStartingIndex + 1;
          }
        }
        else {

          if(_HasPredecessor(nStartingIndex) == true) {

            return _FindInsertIndexInPredecessors(aNewBank, nStartingIndex);
          }
          else {
            return nStartingIndex;
          }
        }
      }
      else {

        if(fatNewBankValidFrom == true) {         // add after our old one
          return (nStartingIndex + 1);
        }
        else {                             // insert it before
          return nStartingIndex;
        }
      }
    }

    private int _FindInsertIndexInSuccessors(FinBanksInfoFromFile aNewBank, int nStartingIndex) {
      int nBanksCount = m_vBanks.Count;
      int nTailBanksCount = nBanksCount - nStartingIndex - 1;
      int nInsertIndex = (int)nStartingIndex + 1;                            // our default value

      System.DateTime currentBankValidFrom;
      int nSuccessorBankIndex;
      
#region Our outerloop is starting with index 1!
      // Walks right over versions of the same bank code and stops at the first one with a later
      // ValidFrom, so the new bank goes in front of it. If no later version exists, the new bank
      // goes after the last version of that code. Example: for versions dated 2000-01-01 and
      // 2020-09-06, found at index 4, a new bank dated 2020-07-06 is inserted at index 5.
      for(int n = 1; n <= nTailBanksCount; n++) {

        nSuccessorBankIndex = nStartingIndex + n;

        currentBankValidFrom = (m_vBanks[nSuccessorBankIndex] as FinBanksInfoFromFile).ValidFrom;

        if(aNewBank.ValidFrom < currentBankValidFrom) {
          nInsertIndex = nSuccessorBankIndex;
          break;
        }
        else {
          // next check if a successor is available
          if(_HasSuccessor(nSuccessorBankIndex) == false) {
            nInsertIndex = nSuccessorBankIndex + 1;
            break;
          }
          else {
            // Yes, a successor is available, continue
          }
        }
      }

      return nInsertIndex;
#endregion
    }

    // Search for insertion point in predecessors
    private int _FindInsertIndexInPredecessors(FinBanksInfoFromFile aNewBank, int nStartingIndex) {
      int nGoBackSteps = (int)nStartingIndex;
      int nInsertIndex = nStartingIndex;        // default value

      System.DateTime currentBankValidFrom;
      int nPredecessorIndex;

#region Our outerloop is starting with index 1!
      // Mirrors the successor walk going left. It inserts just after the nearest earlier version,
      // or in front of the first version of the code if none is earlier.
      for(int n = 1; n <= nGoBackSteps; n++) {

        nPredecessorIndex = nStartingIndex - n;

        currentBankValidFrom = (m_vBanks[nPredecessorIndex] as FinBanksInfoFromFile).ValidFrom;

        if(aNewBank.ValidFrom > currentBankValidFrom) {

          nInsertIndex = nPredecessorIndex + 1;
          break;
        }
        else {

          // next check for a predecessor
          if( _HasPredecessor(nPredecessorIndex) == false) {
            nInsertIndex = nPredecessorIndex;
            break;
          }
          else {
            // continue, if another predecessor yet to be present
          }
        }
      }

      return nInsertIndex;
#endregion
    }
    #endregion

    #region Find banks
    /// <summary>
    /// Look up a FinBanksInfo instance for a given bank. Among all FinBanks that exist for
    /// a bank (distinguished by their validFrom dates), this function will find the bank
    /// which validFrom date contains DateTime.Now.
    /// 
    /// Banks data versions are stored chronologically within the array. Assuming the following
    /// banks info is stored in an ordered array:
    ///           071500000  2000-01-01  Sparkasse
    ///           071500000  2020-07-06  Sparkasse V2
    ///           071500000  2020-09-06  Sparkasse VLast only valid/active instance
    ///           071500001  2000-01-01  Kreissparkasse
    /// </summary>
    /// <param name="sBankCode">Bank code to look for.</param>
    /// <returns></returns>
    public FinBanksInfo FindBank(String sBankCode) {

      // A null or empty code returns null rather than throwing.
      if(sBankCode == null || sBankCode == "") {
        
        return null;
      }

      int nIndex = m_vBanks.BinarySearch( 0, m_vBanks.Count, sBankCode, null);

      int nBankIndex;
      // Uses local time, so the version switch happens at local midnight of ValidFrom.
      System.DateTime tToday = System.DateTime.Now;

      if(nIndex >= 0) {

        if(_HasNeighbors(nIndex) == true) {

          // Get proper bank by checking for date conditions
          // _GetDateAppropriateBank will comprise of a loop (predecessors/succesors), so
          // Average perfomance access O(n)
          nBankIndex = _GetDateAppropriateBank(nIndex, tToday);
        }
        else {
          nBankIndex = nIndex;           // just one single bank data present in banks.dat
        }

        return (FinBanksInfo)m_vBanks[nBankIndex];
      }
      else {
        // No bank with that bank code.
        return null;
      }
    }

    // Take left/right neighbors into account, to return the bank-data
    // which validity-date (=validFrom) is getting matched to DateTime.Now.
    // Basically step right and left on the index array until no more data is present
    private bool _HasNeighbors(int nBankIndex) {

      // True if the entry on either side has the same bank code, meaning the code has more than
      // one version.
      FinBanksInfo currentBank = (FinBanksInfo)m_vBanks[nBankIndex];

      if(nBankIndex > 0) {

        if((m_vBanks[nBankIndex - 1] as FinBanksInfo).BankCode == currentBank.BankCode) {
          return true;
        }

        if(nBankIndex < (m_vBanks.Count - 1)) {

          if((m_vBanks[nBankIndex + 1] as FinBanksInfo).BankCode == currentBank.BankCode) {

            return true;
          }
        }
      }
      else if(m_vBanks.Count > 1) {                // test against [1] cause [0] was accessed

        if((m_vBanks[1] as FinBanksInfo).BankCode == currentBank.BankCode) {
          
          return true;
        }
      }

      return false;
    }
    
    /// <summary>
    /// If the version found by the binary search is already valid today, later versions are
    /// checked. Otherwise earlier versions are checked.
    /// </summary>
    private int _GetDateAppropriateBank(int nBankIndex, DateTime tToday) {

      int nOurBankIndex;
      FinBanksInfo currentBank = (FinBanksInfo)m_vBanks[nBankIndex];
      int nBanksCount = m_vBanks.Count;

      if(nBankIndex > 0) {

        if(tToday >= currentBank.ValidFrom) {

          // Search for appropriate SUCCESOR:
          nOurBankIndex = _GetAppropriateSuccessor(nBankIndex, tToday);
        }
        else {

          // Search for appropriate PREDECESSOR:
          nOurBankIndex = _GetAppropriatePredecessor(nBankIndex, tToday);
        }
      }
      else {

        // First data index is ALWAYS the next successor in line:
        nOurBankIndex = _GetAppropriateSuccessor(nBankIndex, tToday);
      }

      return nOurBankIndex;
    }

    private int _GetAppropriatePredecessor(int nBankBeginIndex, DateTime tToday) {
      int nCheckAgainBankIndex;                               // currently always = (m_nBankBeginIndex)
      int nRecentPredecessorIndex;              // index to match validFrom date versus DateTime.Now
      int nEarliestBankIndex;

      nRecentPredecessorIndex = nBankBeginIndex;              // default: the one to be returned
      nCheckAgainBankIndex = nBankBeginIndex;
      int nBanksCount = m_vBanks.Count;

  #region Our outerloop is endless!
      for(int n = nBankBeginIndex; n >= 0; n--) {     // Start of array, when a new bank is found

        if(_HasPredecessor(n) == false) {
          break;
        }

        FinBanksInfo currentBank = (FinBanksInfo)m_vBanks[n - 1];

        if(tToday >= currentBank.ValidFrom) {
          nRecentPredecessorIndex = (n - 1);
        }
        else
        {   // date does not fit
          if(nRecentPredecessorIndex == nCheckAgainBankIndex) {

            FinBanksInfo ourBankAsPredecessor = m_vBanks[nBankBeginIndex] as FinBanksInfoFromFile;

            if(tToday < ourBankAsPredecessor.ValidFrom) {

              nEarliestBankIndex = _GetEarliestBankIndex(nBankBeginIndex);

              nRecentPredecessorIndex = nEarliestBankIndex;
            }
          }

          break;
        }
      }

      return nRecentPredecessorIndex;
  #endregion
    }
    
    private int _GetEarliestBankIndex(int nBankBeginIndex) {
      int nContinueIndex = nBankBeginIndex;
      bool fHasPredecessor;

      for(int n = (int)nBankBeginIndex; n >= 0; n--) {      // Start of array, when a new bank is found

        fHasPredecessor = _HasPredecessor(n);

        if(fHasPredecessor == false) {   // No predecessor found

          nContinueIndex = n;
          break;
        }
      }
      
      return nContinueIndex;
    }

    private int _GetAppropriateSuccessor(int nBankIndex, DateTime tToday) {
      int nRecentBankIndex;              // index to match validFrom date versus DateTime.Now

      nRecentBankIndex = nBankIndex;              // default: the one to be returned
      int nBanksCount = m_vBanks.Count;

      // Keeps stepping while the next version of the same code is already valid. The result is the
      // newest version whose ValidFrom is not after today. In the summary example, on 2020-08-01
      // this returns "Sparkasse V2".
      for(int n = nBankIndex; n < nBanksCount; n++) {     // End of array, when a new bank is found

        if(_HasSuccessor(n) == false) {
          break;
        }

        FinBanksInfo nextBank = (FinBanksInfo)m_vBanks[n + 1];         // ... end of loop at HasSuccessor

        if(tToday >= nextBank.ValidFrom) {

          nRecentBankIndex = (n + 1);
        }
        else {     // date does not fit, loop cancelled
          break;
        }
      }

      return nRecentBankIndex;
    }

    // Checks if bankcode of another FinBanksInfo one further in the array matches
    // the bankcode of the one at our bankBeginIndex
    private bool _HasPredecessor(int nBankIndex) {

      FinBanksInfo currentBank = (FinBanksInfo)m_vBanks[nBankIndex];

      if(nBankIndex > 0) {

        FinBanksInfo previousBank = (FinBanksInfo)m_vBanks[nBankIndex - 1];

        if(previousBank.BankCode == currentBank.BankCode) {
          return true;
        }
      }

      return false;
    }
    
    // Checks if bankcode of another FinBanksInfo instance one further in the array matches
    // the bankcode of the one at our bankBeginIndex
    private bool _HasSuccessor(int nBankIndex) {

      
      FinBanksInfo currentBank = (FinBanksInfo)m_vBanks[nBankIndex];

      if(nBankIndex < (m_vBanks.Count - 1)) {

        FinBanksInfo successiveBank = (FinBanksInfo)m_vBanks[nBankIndex + 1];

        if(successiveBank.BankCode == currentBank.BankCode) {
          return true;
        }
      }

      return false;
    }
    #endregion


    #region Find servers
    public FinBanksServer FindServer(String sBankCode) {

      FinBanksInfo aBank = FindBank(sBankCode);

      if(aBank != null) {
        return aBank.Server;
      }
      else {
        return null;
      }
    }
    #endregion

    #region Import from bundesbank file
    /// <summary>
    /// Imports banking data from the Bundesbank bank code file, in its fixed-length
    /// record format.
    /// 
    /// Returns false if the file does not exist or is not of the right format;
    /// however, the read operation may still have failed partway through.
    /// </summary>
    /// <param name="sFilename"></param>
    /// <returns></returns>
    public bool LoadBundesbankFile(String sFilename)
    {
      if(sFilename == null) {
        throw new ArgumentNullException();
      }

      if(sFilename == "") {
        throw new ArgumentException();
      }

      if(File.Exists(sFilename) == false) {
        return false;
      }

      TextReader aReader = null;
      try {

        aReader = new StreamReader(sFilename, g_aEncoding);
        
        for(;;) {

          String sLine = aReader.ReadLine();

          if(sLine == null) {
            break;
          }

#region Evaluate recordsize
          // Each record is 168 characters once the line break is removed. Any other length makes
          // the whole import report false.
          if(sLine.Length != 168) {  // mit CR/LF sind es 170 Bytes
            return false;            // trivial indicator if its a legal bundesbank file
          }
#endregion

#region Get bank data from recordSize
          // Position 8 holding '1' marks the record that owns the bank code. All other records are
          // skipped.
          if(sLine[8] == '1') {         // bank code owning record: update or add Bankdaten

            FinBanksInfoFromFile aBank = null;

            string currentBankCode = sLine.Substring(0, 8);
            int nBankCodeIndex = m_vBanks.BinarySearch( 0, m_vBanks.Count, currentBankCode, null);

            // An existing entry is updated in place, so importing repeatedly does not create
            // duplicates. Only the entry the search happened to hit is updated.
            if(nBankCodeIndex >= 0) {
              aBank = (FinBanksInfoFromFile)m_vBanks[nBankCodeIndex];
            }
            else {

              aBank = new FinBanksInfoFromFile(this);
              aBank.BankCode = currentBankCode;
              AddBank(aBank);
            }

            // Name and BIC are fixed-width fields padded with spaces. A blank BIC becomes "",
            // which the BIC setter accepts.
            aBank.BankName = sLine.Substring(107, 27).TrimEnd();
            aBank.BIC      = sLine.Substring(139, 11).TrimEnd();
          }
#endregion
        }
      }
      catch {    // internal exception
        return false;
      }
      finally {
        if(aReader != null) {
          aReader.Close();
        }
      }

      return true;
    }
    #endregion

    #region Record management methods - Banks string access to/by ushort
    // Figured ushort to be way enough to get all unique strings (stringID) stored

    internal String FindString(ushort nStringID) {

      // ID 0 stands for "no string". AddString returns 0 for null or empty input, so an empty name
      // reads back as null.
      if(nStringID == 0) {
        return null;
      }
      string item;

      if(m_vStrings.TryGetValue(nStringID, out item)) {
        return item;
      }

      return null;            // No entry for that nStringID
    }

    internal ushort AddString(String sString) {

      if(sString == null || sString == "") {
        return 0;
      }

      // Linear search, so equal strings share one ID. This makes adding n distinct strings cost
      // O(n²).
      foreach(KeyValuePair<ushort, string> aKeyValue in m_vStrings) {

        if((String)aKeyValue.Value == sString) {
          return (ushort)aKeyValue.Key;
        }
      }

      // IDs are handed out from 1 upward, keeping 0 free as the "none" value.
      ushort nKey = ++m_nMaxStringID;               // Has not been present: added now; rise the key

      m_vStrings.Add(nKey, (string)sString);

      return nKey;
    }
    #endregion
    #region Record management methods - Servers access to/by ushort
    // Figured ushort to be way enough to get all unique servers (serverID) stored

    internal FinBanksServer FindServer(ushort nServerID) 
    {
      if(nServerID == 0) {
        return null;
      }

      FinBanksServer item;
      if(m_vServers.TryGetValue(nServerID, out item)) {
        return item;
      }
      else {
        return null;            // No entry for that nServerID
      }
    }

    internal ushort AddServer(FinBanksServerFromFile aServer) {
      
      if(aServer == null) {
        return 0;
      }

      // Servers that compare equal through IsSameServerAs share one ID, so many banks can
      // reference one server record.
      foreach(KeyValuePair<ushort, FinBanksServer> aKeyValue in m_vServers) {

        if(aServer.IsSameServerAs(aKeyValue.Value) == true) {
          return aKeyValue.Key;
        }
      }

      ushort nKey = ++m_nMaxServerID;            // Has not been present: added now; rise the key
      // The ID is stored on the server too, because Read keys the dictionary by ServerID.
      aServer.ServerID = nKey;

      m_vServers.Add(nKey, aServer);

      return nKey;
    }
    #endregion

    #region File input (load/read) methods
    public void Load(String sFilename)
    {
      if(sFilename == null) {
        throw new ArgumentNullException();
      }

      if(sFilename == "") {
        throw new ArgumentException();
      }

      using(FileStream aSourceStream = File.OpenRead(sFilename)) {
        Read(aSourceStream);
        aSourceStream.Close();
      }
    }

    public void Read(Stream aStream) {

      if(aStream == null) {
        throw new ArgumentNullException();
      }

      byte[] vBuffer              = new byte[4096];
      int nBankDataFileVersion    = 0;

      if(aStream.Read(vBuffer, 0, FILEPREAMBLELENGTH) != FILEPREAMBLELENGTH) {
        throw new Exception();      // could not read file preamble
      }

      string sPreamble = Encoding.ASCII.GetString(vBuffer, 0, FILEPREAMBLELENGTH);

      if(sPreamble == FILEPREAMBLE) {
        nBankDataFileVersion = 1;
      }
      else if(sPreamble == FILEPREAMBLE_VERSION_2) {
        nBankDataFileVersion = 2;
      }
      else {
        throw new Exception();      // unrecognized file preamble
      }

      // The rest of the stream after the preamble is read in a single call. A read that fills the
      // whole buffer is treated as a file too large to load.
      byte[] vFile = new byte[2560000];
      int nFileSize = aStream.Read(vFile, 0, vFile.Length);
      
      if(nFileSize >= vFile.Length) {
        throw new Exception("CONTENTSIZE is not sufficient for FinBanks.dat");
      }

      int nIndex = 0;

      while((nIndex + 2) <= nFileSize) {

        Buffer.BlockCopy( vFile, nIndex, vBuffer, 0, 2);

        nIndex += 2;
        UInt16 nTag = DecodeWord(vBuffer, 0);

  #region Three types of elements:
        // The tag word packs two fields: the top four bits give the record type and the low twelve
        // bits give the record size, counting the two tag bytes themselves. For example, 0x8012 is
        // type 0x8000 with a size of 18 bytes. Twelve bits cap a record at 4095 bytes, so it
        // always fits in the 4096-byte vBuffer.
        FinBanksRecordTag aRecordTag = (FinBanksRecordTag)(nTag & 0xF000);
        
        int nSize = nTag & 0x0FFF;

        // The size includes the tag word itself, so anything below 2 cannot be a valid record.
        if(nSize < 2) {
          throw new Exception("Invalid record size in FinBanks.dat");
        }

        int nBytesToCopy = nSize - 2;

        if(nBytesToCopy > nFileSize - nIndex) {
          throw new Exception("Record exceeds end of FinBanks.dat");
        }
        
        Buffer.BlockCopy( vFile, nIndex, vBuffer, 2, nBytesToCopy);

        nIndex += nBytesToCopy;
        
        switch(aRecordTag) {

          case FinBanksRecordTag.String:

            // A string record needs at least the tag and a 2-byte string ID. The remaining bytes
            // are the text in code page 1252.
            if(nSize < 4) {
              throw new Exception("Invalid string record size in FinBanks.dat");
            }

            UInt16 nObjectID = DecodeWord(vBuffer, 2);
            Encoding anEncoding = g_aEncoding;
            String sString = anEncoding.GetString(vBuffer, 4, nSize - 4);

            m_vStrings.Add(nObjectID, sString);
            if(nObjectID > m_nMaxStringID) { m_nMaxStringID = nObjectID; }
            break;

          case FinBanksRecordTag.Bank:

            // 10 bytes is a bank record without a BIC: tag, 4-byte code, name ID and server ID.
            if(nSize < 10) {
              throw new Exception("Invalid bank record size in FinBanks.dat");
            }

            FinBanksInfoFromFile aBank = new FinBanksInfoFromFile(this);
            aBank.Decode(vBuffer, 0, nSize);
            
            AddBank(aBank);
            break;

          case FinBanksRecordTag.Server:

            FinBanksServerFromFile aServer = new FinBanksServerFromFile(this);
            // Only server records depend on the file version. Strings and banks use the same
            // layout in both versions.
            aServer.Decode(vBuffer, 0, nSize, nBankDataFileVersion);
            m_vServers.Add(aServer.ServerID, aServer);
            if(aServer.ServerID > m_nMaxServerID) { m_nMaxServerID = aServer.ServerID; }
            
            break;
          }
  #endregion
      }          // while((nIndex + 2) <= nFileSize)

      // Bank records are inserted while being read, but SaveAs writes server records after bank
      // records. At insertion time the Server lookup finds no server yet, so ValidFrom falls back
      // to BASEDATE for every bank. Re-adding all banks once everything is loaded sorts versions
      // of the same bank code by their real ValidFrom.
      _SortBanksByAddingThem();
    }
  
    private void _SortBanksByAddingThem() {
      System.Collections.Generic.List<object> vListSaveBanks = m_vBanks;
      m_vBanks = new System.Collections.Generic.List<object>(DEFAULTBANKSCAPACITY);

      foreach(FinBanksInfoFromFile aSavedBank in vListSaveBanks) {

        // WasAdded must be cleared first, otherwise AddBank throws InvalidOperationException for a
        // bank that is already in the list.
        aSavedBank.WasAdded = false;
        AddBank(aSavedBank);
      }
    }

    #endregion
    #region File output (save) methods
    /// <summary>
    /// Saves the file in the newest file version.
    /// </summary>
    /// <param name="sFilename"></param>
    public void SaveAs(String sFilename)
    {
      SaveAs(sFilename, NewestFileVersion);
    }

    public void SaveAs(String sFilename, int nFileVersion)
    {
      if(sFilename == null) {
        throw new ArgumentNullException();
      }

      if(sFilename == "") {
        throw new ArgumentException();
      }

      if(nFileVersion < 1) {
        throw new ArgumentException();
      }

      if(nFileVersion > NEWESTFILEVERSION) {
        throw new ArgumentException();
      }

      using(FileStream aDestStream = File.Create(sFilename)) {

        byte[] vBuffer = new byte[4096];

        int nRecordSize;
        string sPreamble = null;

        if(nFileVersion == 1) {
          sPreamble = FILEPREAMBLE;
        }
        else {                                  // == 2 
          sPreamble = FILEPREAMBLE_VERSION_2;
        }

        // The preamble is plain ASCII. Its text selects the file version on read.
        byte[] vPreamble = Encoding.ASCII.GetBytes(sPreamble);
        aDestStream.Write(vPreamble, 0, vPreamble.Length);

  #region Strings record (in dictionary)
        // Each string record has a 2-byte size, a 2-byte ID and the text. Sizes below 4096 leave
        // the top four type bits of the tag at zero.
        foreach(KeyValuePair<ushort, string> aKeyValue in m_vStrings) {

          ushort nObjectKey = aKeyValue.Key;          // key into dictionary
          string sStringData = aKeyValue.Value;
          byte[] vSData = g_aEncoding.GetBytes(sStringData);
          int nSizeOfData = vSData.Length;
          
          nRecordSize = nSizeOfData + 4;

          EncodeWord((ushort)nRecordSize, vBuffer, 0);
          EncodeWord(nObjectKey, vBuffer, 2);
          Buffer.BlockCopy(vSData, 0, vBuffer, 4, nSizeOfData);

          aDestStream.Write(vBuffer, 0, nRecordSize);             // the one single string
        }
  #endregion

  #region Banks record array
        // Records are written as strings, then banks, then servers. Read relies on this order
        // being re-sorted afterwards, not on it being chronological.
        foreach(FinBanksInfoFromFile aBank in m_vBanks) {

          nRecordSize = aBank.Encode(vBuffer, 0);             // the one single bank to write
          aDestStream.Write(vBuffer, 0, nRecordSize);
        }
  #endregion

  #region Servers records (in dictionary)
        foreach(FinBanksServer aServer in m_vServers.Values) {

          nRecordSize = ((FinBanksServerFromFile)aServer).Encode(vBuffer, 0, nFileVersion);
          aDestStream.Write(vBuffer, 0, nRecordSize);
        }
  #endregion
      }                          // using()
    }
    #endregion
    
    #region Bit-Helper methods
    /// <summary>
    /// Words are big-endian: the bytes 0x12, 0x34 decode to 0x1234.
    /// </summary>
    internal static UInt16 DecodeWord(byte[] vb, int nOffset) {
      return (UInt16)((vb[nOffset] << 8) + vb[nOffset + 1]);
    }

    internal static void EncodeWord(UInt16 n, byte[] vb, int nOffset) {
      vb[nOffset]     = (byte)((n & 0xFF00) >> 8);
      vb[nOffset + 1] = (byte) (n & 0x00FF);
    }
    #endregion
  }    // class FinBanksFile : ICollection
}


namespace Galvira.FinTS.Banks {

  public abstract class FinBanksInfo : IComparable {
    /// <summary>
    /// Used as ValidFrom for a bank without a server, so such entries sort before any dated version
    /// of the same code.
    /// </summary>
    public static readonly DateTime BASEDATE = new DateTime(2000, 1, 1);

    private string m_sBankCode;
    private string m_sBIC;

    public abstract string BankName { get; set; }
    public abstract FinBanksServer Server { get; set; }

    public virtual string BankCode {
      get { 
        return m_sBankCode; 
      }
      set {
        if(value == null) {
          throw new ArgumentNullException();
        }
        // A bank code is exactly eight decimal digits.
        if(value.Length != 8 || !FinUtil.IsDigits( value)) {
          throw new ArgumentException();
        }

        m_sBankCode = value;
      }
    }

    public string BIC {
      get { 
        return m_sBIC; 
      }
      set {
        if(value != null && value != "") {
          // A BIC has 8 or 11 characters. Null or empty means no BIC.
          if(value.Length != 8 && value.Length != 11) {
            throw new ArgumentException();
          }
        }
        
        m_sBIC = value; 
      }
    }

    public DateTime ValidFrom {
      get {
        
        if(Server == null) {
          return BASEDATE;
        }

        return Server.ValidFrom; 
      }
    }
    
    public override String ToString() {
      String sName = BankName;

      if(sName == null) {
        return "(" + m_sBankCode + ")";
      }
      else {
        return sName + " (" + m_sBankCode + ")";
      }
    }

    /// <summary>
    /// Entries are ordered by bank code first, then by ValidFrom. This keeps all versions of one
    /// bank adjacent and in chronological order, which every neighbour walk in this class depends
    /// on.
    /// </summary>
    public int CompareTo(object aObject) {
      FinBanksInfo aBank = aObject as FinBanksInfo;

      if(aBank != null) {

        int nResult = m_sBankCode.CompareTo(aBank.m_sBankCode);

        if(nResult == 0) {
          nResult = ValidFrom.CompareTo(aBank.ValidFrom);
        }

        return nResult;
      }
      else {
        // A non-bank argument is compared through its ToString, which lets BinarySearch take a
        // bare bank code string as the key.
        return m_sBankCode.CompareTo(aObject.ToString());
      }
    }

    /// <summary>
    /// Returns true of this object contains any other data besides BankCode.
    /// </summary>
    public bool HasData {
      get {
        if(BankName != null && BankName != string.Empty) {
          return true;
        }
        if(BIC != null && BIC != string.Empty) {
          return true;
        }
        if(Server != null) {
          return true;
        }

        return false;
      }
    }
  }     // FinBanksInfo : IComparable
}

namespace Galvira.FinTS.Banks {

  public class FinBanksInfoFromFile : FinBanksInfo {
    private FinBanksFile m_aBanksFile;
    private bool m_fWasAdded;

    private ushort m_nBankNameID;
    private ushort m_nServerID;

    public FinBanksInfoFromFile(FinBanksFile aBanksFile) {
      if(aBanksFile == null) {
        throw new ArgumentNullException();
      }

      m_aBanksFile = aBanksFile;
    }

    public FinBanksFile BanksFile {
      get { 
        return m_aBanksFile; 
      }
    }
    
    /// <summary>
    /// The code cannot change once the bank is in the list, because the list is sorted by code.
    /// </summary>
    public override string BankCode {
      set {
        if(m_fWasAdded) {
          throw new InvalidOperationException();
        }

        base.BankCode = value;
      }
    }

    public override string BankName {
      get {
        return m_aBanksFile.FindString( m_nBankNameID);
      }
      set {
        m_nBankNameID = m_aBanksFile.AddString( value);
      }
    }

    public override FinBanksServer Server {
      get { 
        return m_aBanksFile.FindServer( m_nServerID); 
      }
      set {
        // Only FinBanksServerFromFile instances are accepted, and any other server type fails the
        // cast. Null is stored as ID 0.
        m_nServerID = m_aBanksFile.AddServer((FinBanksServerFromFile)value);
      }
    }

    internal bool WasAdded {
      get { 
        return m_fWasAdded; 
      }
      set { 
        m_fWasAdded = value; 
      }
    }

    ///
    /// Writes this bank as a bank record into the given buffer and returns the record size.
    ///
    internal int Encode(byte[] vbBuffer, int nOffset) {
      int nStartOffset = nOffset;

      FinBanksFile.EncodeWord(0x8000, vbBuffer, nOffset);
      nOffset += 2;

      // BankCode is always eight digits, so it fits in a UInt32 (at most 99999999).
      UInt32 nBankCode = UInt32.Parse( BankCode);

      vbBuffer[nOffset++] = (byte) (nBankCode >> 24);
      vbBuffer[nOffset++] = (byte)((nBankCode >> 16) & 0xFF);
      vbBuffer[nOffset++] = (byte)((nBankCode >>  8) & 0xFF);
      vbBuffer[nOffset++] = (byte)( nBankCode        & 0xFF);

      FinBanksFile.EncodeWord(m_nBankNameID, vbBuffer, nOffset);
      nOffset += 2;

      FinBanksFile.EncodeWord(m_nServerID, vbBuffer, nOffset);
      nOffset += 2;

      if(BIC != null && BIC != "") {
        nOffset += System.Text.Encoding.ASCII.GetBytes(BIC, 0, BIC.Length, vbBuffer, nOffset);
      }

      int nSize = nOffset - nStartOffset;
      // Only the low byte of the tag receives the size, and the high byte keeps the 0x80 written
      // above. A bank record is 2 + 4 + 2 + 2 bytes plus a BIC of 0, 8 or 11 ASCII bytes, so it is
      // 10, 18 or 21 bytes long and fits in one byte.
      vbBuffer[nStartOffset + 1] = (byte)nSize;

      return nSize;
    }

    internal void Decode(byte[] vbBuffer, int nStartOffset, int nEndOffset) {

      nStartOffset += 2;
      UInt32 nBankCodeInteger = 
                           ((UInt32)vbBuffer[nStartOffset    ] << 24) +
                           ((UInt32)vbBuffer[nStartOffset + 1] << 16) +
                           ((UInt32)vbBuffer[nStartOffset + 2] <<  8) + vbBuffer[nStartOffset + 3];
      nStartOffset += 4;

      // The bank code is stored as a 32-bit integer, so leading zeros are lost on write. "D8"
      // restores them: "01050000" is written as 1050000 and read back as "01050000". This
      // assignment must run before AddBank, because the setter throws once WasAdded is set.
      BankCode = nBankCodeInteger.ToString( "D8");

      m_nBankNameID = FinBanksFile.DecodeWord(vbBuffer, nStartOffset);
      nStartOffset += 2;

      m_nServerID = FinBanksFile.DecodeWord(vbBuffer, nStartOffset);
      nStartOffset += 2;

      // Everything after the fixed 10 bytes is the BIC, read as ASCII.
      if(nStartOffset < nEndOffset) {
        BIC = System.Text.Encoding.ASCII.GetString(vbBuffer, nStartOffset, (nEndOffset - nStartOffset));
      }
    }
  }        // class FinBanksInfoFromFile : FinBanksInfo
}

namespace Galvira.FinTS.Banks {

  public abstract class FinBanksServer {
    private FinBanksServerFlags m_nFlags;
    private FinBanksRdhVersionSet m_nRdhVersionSet;

    public abstract int Version { get; set; }
    public abstract string TcpCommAddress { get; set; }
    public abstract string HttpCommAddress { get; set; }
    public abstract string UserLabel { get; set; }
    public abstract string CustLabel { get; set; }
    public abstract string Advice { get; set; }
    public abstract string UseBankCode { get; set; }

    public FinBanksServerFlags Flags {
      get { 
        return m_nFlags; 
      }
      set { 
        m_nFlags = value; 
      }
    }

    public FinBanksRdhVersionSet RdhVersionSet {
      get { 
        return m_nRdhVersionSet; 
      }
      set {
        // Only ten bits are allowed, 0 to 0x3FF.
        if((int)value < 0 || (int)value > 0x3FF) {
          throw new ArgumentOutOfRangeException();
        }

        m_nRdhVersionSet = value;
      }
    }

    public abstract int TanProcCount { get; }

    public abstract FinTanProcInfo[] GetTanProcInfos( string sBankCode);

    public abstract DateTime ValidFrom { get; set; }

    /// <summary>
    /// ValidFrom takes part in the comparison, so servers that differ only in their start date keep
    /// separate IDs.
    /// </summary>
    internal bool IsSameServerAs(FinBanksServer aServer) {

      return       this.m_nFlags == aServer.m_nFlags               &&
             this.m_nRdhVersionSet == aServer.m_nRdhVersionSet     &&
             this.Version == aServer.Version                       &&
             this.TcpCommAddress == aServer.TcpCommAddress         &&
             this.HttpCommAddress == aServer.HttpCommAddress       &&
             this.UserLabel == aServer.UserLabel                   &&
             this.CustLabel == aServer.CustLabel                   &&
             this.Advice == aServer.Advice                         &&
             this.UseBankCode == aServer.UseBankCode               &&
             this.ValidFrom == aServer.ValidFrom;
    }
  }
}
