/*
 * Holds one segment as a list of data elements, each keyed by a (DEG, GD) position, and converts
 * it to and from bytes. In those bytes '+' separates DEGs, ':' separates GDs, '?' escapes the next
 * byte, '@n@' comes before n binary bytes and '\'' ends the segment. ParseBytes feeds bytes
 * through FinSegmentScanner and appends elements in scan order. The typed setters all go through
 * SetDataElement, which binary-searches the list and then replaces or inserts, so positions stay
 * unique and ordered. GenerateBytes, MaxDEG and MaxGD all depend on that order. Getters return a
 * default for empty positions, and helper pairs map amounts, accounts and balances onto runs of
 * consecutive GDs.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Text;
using System.IO;
using Galvira.Swift;

namespace Galvira.FinTS {
   public class FinSegment {
      public FinSegment() {
      }

      /// <summary>
      /// Fills header DEG 1 with the type at GD 1, the text "0" at GD 2 and the version at GD 3.
      /// The "0" serves as the segment number until SegNo assigns one in 1..999. Type length must
      /// be 1..6 and version 0..999, the same limits the Type and Version setters use.
      /// </summary>
      public FinSegment(string sSegmentType, int nSegmentVersion) {
         if (sSegmentType == null) {
            throw new ArgumentNullException();
         }
         if (sSegmentType.Length == 0 || sSegmentType.Length > 6) {
            throw new ArgumentOutOfRangeException();
         }
         if (nSegmentVersion < 0 || nSegmentVersion > 999) {
            throw new ArgumentOutOfRangeException();
         }
         SetStringElement(1, 1, sSegmentType);
         SetStringElement(1, 2, "0");
         SetIntegerElement(1, 3, nSegmentVersion);
      }

      /// <summary>
      /// Reading an empty position gives null; both directions throw for positions below 1.
      /// </summary>
      public FinDataElement this[int nDEG, int nGD] {
         get { return GetDataElement(nDEG, nGD); }
         set { SetDataElement(nDEG, nGD, value); }
      }

      public int ParseBytes(FinByteBuffer aBuffer) {
         return ParseBytes(aBuffer.Bytes, aBuffer.Offset, aBuffer.Length);
      }

      /// <summary>
      /// Replaces all current elements with those parsed from the range. Returns how many bytes the
      /// segment used, including its terminator and any binary payloads, and leaves bytes after the
      /// terminator unread. Throws FinParseException when the range ends before the terminator or
      /// the scanner reports a malformed byte.
      /// </summary>
      public int ParseBytes(byte[] vbSegmentBytes, int nOffset, int nLength) {
         if (vbSegmentBytes == null) {
            throw new ArgumentNullException();
         }
         if (nOffset < 0 || nLength < 0 || nOffset + nLength > vbSegmentBytes.Length) {
            throw new ArgumentOutOfRangeException();
         }

         // Cleared first because the elements below are appended without a search. Appending in
         // scan order keeps the list ascending because the scanner's position only moves forward.
         m_vaDataElement.Clear();
         FinSegmentScanner scanner = new FinSegmentScanner();
         StringBuilder aSB = new StringBuilder(1024);

         while (scanner.State != FinSegmentScannerState.EndOfSegment) {
            if (nLength == 0) {
               throw new FinParseException(FinParseExceptionCode.IncompleteSegment,
                  "End of data inside of segment.");
            }

            byte ch = vbSegmentBytes[nOffset++];
            nLength--;
            FinSegmentScannerState state = scanner.Scan(ch);

            switch (state) {
               // Only content bytes reach the builder. A '?' returns Quote and is dropped, while
               // the byte it escapes comes back as Vanilla. The digits of a binary length return
               // BinLength and are dropped as well.
               case FinSegmentScannerState.Vanilla:
                  aSB.Append((char)ch);
                  break;

               // The scanner has already moved to the new position when it reports a separator, so
               // the finished text belongs at PrevDEG/PrevGD. Example: for "HNHBK:1:3'" the first
               // ':' stores "HNHBK" at (1,1) and the second stores "1" at (1,2). Empty elements,
               // such as the gap in "A++B", store nothing and read back as absent.
               case FinSegmentScannerState.StartElement:
                  if (aSB.Length > 0) {
                     _AddStringElement(aSB.ToString(),
                        scanner.PrevDEG, scanner.PrevGD);
                     aSB.Length = 0;
                  }
                  break;

               // The terminator does not advance the position, so the last text goes to the
               // current DEG/GD. In the example above, "3" lands at (1,3) and the method returns
               // 10.
               case FinSegmentScannerState.EndOfSegment:
                  if (aSB.Length > 0) {
                     _AddStringElement(aSB.ToString(),
                        scanner.DEG, scanner.GD);
                     aSB.Length = 0;
                  }
                  break;

               // nOffset now points just past the second '@', so the payload is taken from there
               // and then skipped. The scanner never sees those bytes; it only checks the
               // separator that follows them.
               case FinSegmentScannerState.AfterBinLength:
                  _AddBinaryElement(vbSegmentBytes, nOffset, scanner.BinLength,
                     scanner.DEG, scanner.GD);
                  nOffset += scanner.BinLength;
                  nLength -= scanner.BinLength;
                  break;

               case FinSegmentScannerState.ParseError:
                  throw new FinParseException(FinParseExceptionCode.ScannerException,
                     "FinSegment data is completely malformed.");
            }
         }

         return scanner.Length;
      }

      /// <summary>
      /// Emits the ordered elements, writing one '+' per DEG step (resetting GD to 1) and one ':'
      /// per GD step to cover gaps. Example: elements at (1,1) "HKSAL", (1,2) "3", (1,3) "1" and
      /// (2,2) "X" produce "HKSAL:3:1+:X'". Empty positions after the last element are not written.
      /// </summary>
      public FinSegmentBuffer GenerateBytes() {
         FinSegmentBuffer aByteBuffer = new FinSegmentBuffer();

         int nDEG = 1;
         int nGD = 1;

         foreach (FinDataElement de in m_vaDataElement) {
            while (de.DEG > nDEG) {
               aByteBuffer.AppendByte((byte)'+');
               nDEG++;
               nGD = 1;
            }
            while (de.GD > nGD) {
               aByteBuffer.AppendByte((byte)':');
               nGD++;
            }
            if (de.IsStringData) {
               string sStringData = de.StringData;
               for (int i = 0; i < sStringData.Length; i++) {
                  byte b = (byte)sStringData[i];
                  // Each of the five syntax characters gets a '?' in front so that ParseBytes
                  // reads it back as content.
                  if (b == '?' || b == '+' || b == ':' || b == '\'' || b == '@') {
                     aByteBuffer.AppendByte((byte)'?');
                  }
                  aByteBuffer.AppendByte(b);
               }
            } else if (de.IsBinaryData) {
               // Binary data is written as '@', its decimal length, '@' and then the raw bytes
               // unescaped; the scanner skips them by that length.
               aByteBuffer.AppendByte((byte)'@');
               aByteBuffer.AppendString(de.BinaryDataLength.ToString());
               aByteBuffer.AppendByte((byte)'@');
               aByteBuffer.AppendByteBuffer(de.BinaryData);
            } else {
               throw new InvalidOperationException(
                  "Cannot generate segment bytes from null data element!");
            }
         }
         aByteBuffer.AppendByte((byte)'\'');

         return aByteBuffer;
      }

      /// <summary>
      /// Returns null when no further segment starts before the end of the stream (only whitespace,
      /// if skipped, or nothing). Otherwise it reads one whole segment of at most nMaxSize bytes
      /// and parses it.
      /// </summary>
      public static FinSegment Read(Stream aStream,
         int nMaxSize, bool fSkipWhitespace) {
         if (aStream == null) {
            throw new ArgumentNullException();
         }
         if (nMaxSize <= 0) {
            throw new ArgumentOutOfRangeException();
         }

         FinSegment aSegment = null;
         FinSegmentBuffer aBuffer = FinSegmentBuffer.Read(
            aStream, nMaxSize, fSkipWhitespace);
         if (aBuffer != null) {
            aSegment = new FinSegment();
            aSegment.ParseBytes(aBuffer.Bytes, aBuffer.Offset, aBuffer.Length);
         }
         return aSegment;
      }

      public void Write(Stream aStream) {
         if (aStream == null) {
            throw new ArgumentNullException();
         }
         FinSegmentBuffer aBuffer = GenerateBytes();
         aStream.Write(aBuffer.Bytes, aBuffer.Offset, aBuffer.Length);
      }

      /// <summary>
      /// The text comes from FinSegmentBuffer.ToString, which replaces control bytes and masks some
      /// elements of certain segment types.
      /// </summary>
      public override string ToString() {
         return GenerateBytes().ToString();
      }

      /// <summary>
      /// The typed getters return a default for an empty position: null here and for binary data,
      /// otherwise 0, 0M, false, or a newly constructed SwiftDate or SwiftTime.
      /// </summary>
      public string GetStringElement(int nDEG, int nGD) {
         FinDataElement aDataElement = GetDataElement(nDEG, nGD);
         return (aDataElement == null) ? null : aDataElement.StringData;
      }

      /// <summary>
      /// Each setter wraps the value in a new FinDataElement and stores it through SetDataElement,
      /// replacing any element already at that position.
      /// </summary>
      public void SetStringElement(int nDEG, int nGD, string sStringData) {
         FinDataElement aDataElement = new FinDataElement(sStringData);
         SetDataElement(nDEG, nGD, aDataElement);
      }

      public FinByteBuffer GetBinaryElement(int nDEG, int nGD) {
         FinDataElement aDataElement = GetDataElement(nDEG, nGD);
         return (aDataElement == null) ? null : aDataElement.BinaryData;
      }

      public void SetBinaryElement(int nDEG, int nGD, FinByteBuffer aByteBuffer) {
         FinDataElement aDataElement = new FinDataElement(aByteBuffer);
         SetDataElement(nDEG, nGD, aDataElement);
      }

      public void SetBinaryElement(int nDEG, int nGD,
         byte[] vbBytes, int nOffset, int nLength) {
         FinDataElement aDataElement = new FinDataElement(vbBytes, nOffset, nLength);
         SetDataElement(nDEG, nGD, aDataElement);
      }

      public void SetBinaryElement(int nDEG, int nGD, byte[] vbBytes) {
         FinDataElement aDataElement = new FinDataElement(vbBytes);
         SetDataElement(nDEG, nGD, aDataElement);
      }

      public int GetIntegerElement(int nDEG, int nGD) {
         FinDataElement aDataElement = GetDataElement(nDEG, nGD);
         return (aDataElement == null) ? 0 : aDataElement.IntegerData;
      }

      public void SetIntegerElement(int nDEG, int nGD, int nIntegerData) {
         FinDataElement aDataElement = new FinDataElement(nIntegerData);
         SetDataElement(nDEG, nGD, aDataElement);
      }

      public decimal GetDecimalElement(int nDEG, int nGD) {
         FinDataElement aDataElement = GetDataElement(nDEG, nGD);
         return (aDataElement == null) ? 0M : aDataElement.DecimalData;
      }

      public void SetDecimalElement(int nDEG, int nGD, decimal nDecimalData) {
         FinDataElement aDataElement = new FinDataElement(nDecimalData);
         SetDataElement(nDEG, nGD, aDataElement);
      }

      public bool GetBoolElement(int nDEG, int nGD) {
         FinDataElement aDataElement = GetDataElement(nDEG, nGD);
         return (aDataElement == null) ? false : aDataElement.BoolData;
      }

      public void SetBoolElement(int nDEG, int nGD, bool fBoolData) {
         FinDataElement aDataElement = new FinDataElement(fBoolData);
         SetDataElement(nDEG, nGD, aDataElement);
      }

      public SwiftDate GetDateElement(int nDEG, int nGD) {
         FinDataElement aDataElement = GetDataElement(nDEG, nGD);
         return (aDataElement == null) ? new SwiftDate() : aDataElement.DateData;
      }

      public void SetDateElement(int nDEG, int nGD, SwiftDate aDate) {
         FinDataElement aDataElement = new FinDataElement(aDate);
         SetDataElement(nDEG, nGD, aDataElement);
      }

      public SwiftTime GetTimeElement(int nDEG, int nGD) {
         FinDataElement aDataElement = GetDataElement(nDEG, nGD);
         return (aDataElement == null) ? new SwiftTime() : aDataElement.TimeData;
      }

      public void SetTimeElement(int nDEG, int nGD, SwiftTime aTime) {
         FinDataElement aDataElement = new FinDataElement(aTime);
         SetDataElement(nDEG, nGD, aDataElement);
      }

      public FinDataElement GetDataElement(int nDEG, int nGD) {
         if (nDEG <= 0 || nGD <= 0) {
            throw new ArgumentOutOfRangeException();
         }
         return _Find(nDEG, nGD);
      }

      /// <summary>
      /// Positions below 1 and a null element throw. The element is given the position and then
      /// inserted, replacing an existing element at the same position.
      /// </summary>
      public void SetDataElement(int nDEG, int nGD, FinDataElement de) {
         if (nDEG <= 0 || nGD <= 0) {
            throw new ArgumentOutOfRangeException();
         }
         if (de == null) {
            throw new ArgumentNullException();
         }
         de.SetPos(nDEG, nGD);
         _Insert(de);
      }

      /// <summary>
      /// Value comes from GD and currency from GD+1; NullAmt is returned only when the value
      /// position is empty.
      /// </summary>
      public SwiftAmt GetAmount(int nDEG, int nGD) {
         FinDataElement de = GetDataElement(nDEG, nGD);
         if (de == null) {
            return SwiftAmt.NullAmt;
         }
         return new SwiftAmt(de.DecimalData, GetStringElement(nDEG, nGD + 1));
      }

      /// <summary>
      /// The marker at GD+2 decides presence: without it NullAmt is returned even when a value
      /// exists. "D" negates the value and any other marker keeps it as is, so a value of 12.5 with
      /// "D" gives -12.5.
      /// </summary>
      public SwiftAmt GetSignedAmount(int nDEG, int nGD) {
         string sSign = GetStringElement(nDEG, nGD + 2);
         if (sSign == null) {
            return SwiftAmt.NullAmt;
         }
         decimal nValue = GetDecimalElement(nDEG, nGD);
         if (sSign == "D") {
            nValue = -nValue;
         }
         return new SwiftAmt(nValue, GetStringElement(nDEG, nGD + 1));
      }

      /// <summary>
      /// Writes only the two GDs GetAmount reads. No marker is written, so GetSignedAmount returns
      /// NullAmt here unless GD+2 is set separately.
      /// </summary>
      public void SetAmount(int nDEG, int nGD, SwiftAmt aAmt) {
         SetDecimalElement(nDEG, nGD, aAmt.Value);
         SetStringElement(nDEG, nGD + 1, aAmt.Currency);
      }

      /// <summary>
      /// With the flag set, reads GD 1 account number, 2 sub-account characteristic, 3 country code
      /// and 4 bank code of one DEG. Without the flag, reads GD 1 account number, 2 country code
      /// and 3 bank code. Returns null only when every field read is absent.
      /// </summary>
      public FinAcct GetAccount(int nDEG, bool fWithSubAcctCharacteristic) {
         FinAcct aAcct = null;

         string sAcctNo;
         string sSubAcctCharacteristic;
         string sCountryCode;
         string sBankCode;

         if (fWithSubAcctCharacteristic) {
            sAcctNo = GetStringElement(nDEG, 1);
            sSubAcctCharacteristic = GetStringElement(nDEG, 2);
            sCountryCode = GetStringElement(nDEG, 3);
            sBankCode = GetStringElement(nDEG, 4);
         } else {
            sAcctNo = GetStringElement(nDEG, 1);
            sSubAcctCharacteristic = null;
            sCountryCode = GetStringElement(nDEG, 2);
            sBankCode = GetStringElement(nDEG, 3);
         }

         if (sAcctNo != null ||
             sSubAcctCharacteristic != null ||
             sCountryCode != null ||
             sBankCode != null) {

            aAcct = new FinAcct(sAcctNo, sCountryCode, sBankCode);
            aAcct.SubAcctCharacteristic = sSubAcctCharacteristic;
         }
         return aAcct;
      }

      /// <summary>
      /// Writes the same layout GetAccount reads. The sub-account characteristic is written only
      /// when present, so with the flag set and that value null, GD 2 keeps whatever was stored
      /// there.
      /// </summary>
      public void SetAccount(int nDEG, bool fWithSubAcctCharacteristic, FinAcct aAcct) {
         if (aAcct == null) {
            throw new ArgumentNullException();
         }

         SetStringElement(nDEG, 1, aAcct.AcctNo);

         if (fWithSubAcctCharacteristic) {
            if (aAcct.SubAcctCharacteristic != null) {
               SetStringElement(nDEG, 2,
                  aAcct.SubAcctCharacteristic);
            }
            SetStringElement(nDEG, 3, aAcct.CountryCode);
            SetStringElement(nDEG, 4, aAcct.BankCode);
         } else {
            SetStringElement(nDEG, 2, aAcct.CountryCode);
            SetStringElement(nDEG, 3, aAcct.BankCode);
         }
      }

      /// <summary>
      /// Reads six consecutive GDs starting at nGD: IBAN, BIC, account number, sub-account
      /// characteristic, country code and bank code. Returns null when both IBAN and account number
      /// are absent, even if other fields exist.
      /// </summary>
      public FinAcct GetIntlAccount(int nDEG, int nGD) {
         FinAcct aIntlAcct = new FinAcct();
         aIntlAcct.IBAN = GetStringElement(nDEG, nGD++);
         aIntlAcct.BIC = GetStringElement(nDEG, nGD++);
         aIntlAcct.AcctNo = GetStringElement(nDEG, nGD++);
         aIntlAcct.SubAcctCharacteristic = GetStringElement(nDEG, nGD++);
         aIntlAcct.CountryCode = GetStringElement(nDEG, nGD++);
         aIntlAcct.BankCode = GetStringElement(nDEG, nGD++);
         return (aIntlAcct.IBAN == null && aIntlAcct.AcctNo == null) ?
            null : aIntlAcct;
      }

      /// <summary>
      /// nGD advances past every field even when it is null, so each field keeps its fixed offset
      /// from nGD. A null field writes nothing and leaves any existing element at that position.
      /// The last four fields are written only when fDomesticAcctAllowed is set.
      /// </summary>
      public void SetIntlAccount(int nDEG, int nGD,
         FinAcct aAcct, bool fDomesticAcctAllowed) {

         if (aAcct.IBAN != null) {
            SetStringElement(nDEG, nGD, aAcct.IBAN);
         }
         nGD++;
         if (aAcct.BIC != null) {
            SetStringElement(nDEG, nGD, aAcct.BIC);
         }
         nGD++;

         if (fDomesticAcctAllowed) {
            if (aAcct.AcctNo != null) {
               SetStringElement(nDEG, nGD, aAcct.AcctNo);
            }
            nGD++;
            if (aAcct.SubAcctCharacteristic != null) {
               SetStringElement(nDEG, nGD, aAcct.SubAcctCharacteristic);
            }
            nGD++;
            if (aAcct.CountryCode != null) {
               SetStringElement(nDEG, nGD, aAcct.CountryCode);
            }
            nGD++;
            if (aAcct.BankCode != null) {
               SetStringElement(nDEG, nGD, aAcct.BankCode);
            }
         }
      }

      /// <summary>
      /// Reads the marker at GD, the value at GD+1, the currency at GD+2, the date at GD+3 and an
      /// optional time at GD+4. A missing marker yields null, and "D" negates the value. Example:
      /// with the default nGD=1, marker "D" and value 100 give a balance of -100.
      /// </summary>
      public SwiftBalance GetBalance(int nDEG, int nGD = 1) {
         string sCrDb = GetStringElement(nDEG, nGD);
         if (sCrDb == null) {
            return null;
         }
         decimal nValue = GetDecimalElement(nDEG, nGD + 1);
         if (sCrDb == "D") {
            nValue = -nValue;
         }
         SwiftBalance aBalance = new SwiftBalance(nValue,
            GetStringElement(nDEG, nGD + 2), GetDateElement(nDEG, nGD + 3));

         if (ElementExists(nDEG, nGD + 4)) {
            aBalance.Time = GetTimeElement(nDEG, nGD + 4);
         }
         return aBalance;
      }

      public bool ElementExists(int nDEG, int nGD) {
         if (nDEG <= 0 || nGD <= 0) {
            throw new ArgumentOutOfRangeException();
         }
         FinDataElement aDataElement = _Find(nDEG, nGD);
         return aDataElement != null;
      }

      /// <summary>
      /// Kept ordered by the comparer used in _Locate; every lookup and GenerateBytes rely on that
      /// order.
      /// </summary>
      private List<FinDataElement> m_vaDataElement = new List<FinDataElement>(100);
      /// <summary>
      /// Set by each _Locate call and read right after it by _Find and _Insert; any other _Locate
      /// call in between would overwrite it.
      /// </summary>
      private bool m_fExists;

      /// <summary>
      /// BinarySearch returns the index on a hit, otherwise the bitwise complement of the insertion
      /// point. The complement is undone so the caller gets an index to read or insert at. Example:
      /// with two elements and the sought position sorting between them, BinarySearch returns ~1
      /// (-2) and nFound becomes 1.
      /// </summary>
      private int _Locate(FinDataElement aSoughtDE) {
         int nFound = m_vaDataElement.BinarySearch(0, m_vaDataElement.Count,
            aSoughtDE, FinPositionComparer.Singleton);
         if (nFound < 0) {
            m_fExists = false;
            nFound = ~nFound;
         } else {
            m_fExists = true;
         }
         return nFound;
      }

      /// <summary>
      /// Builds a throwaway element that carries only the position, used as the search key.
      /// </summary>
      private int _Locate(int nDEG, int nGD) {
         FinDataElement aSoughtDE = new FinDataElement();
         aSoughtDE.SetPos(nDEG, nGD);
         return _Locate(aSoughtDE);
      }

      private FinDataElement _Find(int nDEG, int nGD) {
         FinDataElement aDataElement = null;
         int nFound = _Locate(nDEG, nGD);
         if (m_fExists) {
            aDataElement = m_vaDataElement[nFound];
         }
         return aDataElement;
      }

      /// <summary>
      /// Replacing on a hit keeps at most one element per position; otherwise inserting at the
      /// located index keeps the order.
      /// </summary>
      private void _Insert(FinDataElement aDE) {
         int nFound = _Locate(aDE);
         if (m_fExists) {
            m_vaDataElement[nFound] = aDE;
         } else {
            m_vaDataElement.Insert(nFound, aDE);
         }
      }

      /// <summary>
      /// Appends without searching and is used only by ParseBytes, where scan order already yields
      /// ascending positions.
      /// </summary>
      private void _AddStringElement(string sElementData, int nDEG, int nGD) {
         FinDataElement aDataElement = new FinDataElement(sElementData);
         aDataElement.SetPos(nDEG, nGD);
         m_vaDataElement.Add(aDataElement);
      }

      private void _AddBinaryElement(byte[] vbSegmentBytes, int nOffset, int nLength,
         int nDEG, int nGD) {
         FinDataElement aDataElement = new FinDataElement(vbSegmentBytes, nOffset, nLength);
         aDataElement.SetPos(nDEG, nGD);
         m_vaDataElement.Add(aDataElement);
      }

      /// <summary>
      /// Because the list is ordered, the last element holds the highest DEG.
      /// </summary>
      public int MaxDEG {
         get { return m_vaDataElement[m_vaDataElement.Count - 1].DEG; }
      }

      /// <summary>
      /// Finds where (nDEG+1, 1) would go. The element just before that index is the last one at or
      /// below nDEG, so its GD is the highest in nDEG unless its DEG differs, meaning nDEG is
      /// empty. Example: with elements (2,1), (2,3) and (3,1), MaxGD(2) is 3 and MaxGD(4) is 0.
      /// </summary>
      public int MaxGD(int nDEG) {
         if (nDEG < 1) {
            throw new ArgumentOutOfRangeException();
         }

         int nFound = _Locate(nDEG + 1, 1);
         FinDataElement de = m_vaDataElement[nFound - 1];
         if (de.DEG != nDEG) {
            return 0;
         }
         return de.GD;
      }

      /// <summary>
      /// The header properties use DEG 1: type at GD 1, segment number at GD 2, version at GD 3 and
      /// reference segment number at GD 4.
      /// </summary>
      public string Type {
         get { return GetStringElement(1, 1); }
         set {
            if (value == null) {
               throw new ArgumentNullException();
            }
            if (value.Length == 0 || value.Length > 6) {
               throw new ArgumentOutOfRangeException();
            }
            SetStringElement(1, 1, value);
         }
      }

      public int SegNo {
         get { return GetIntegerElement(1, 2); }
         set {
            if (value < 1 || value > 999) {
               throw new ArgumentOutOfRangeException();
            }
            SetIntegerElement(1, 2, value);
         }
      }

      public int Version {
         get { return GetIntegerElement(1, 3); }
         set {
            if (value < 0 || value > 999) {
               throw new ArgumentOutOfRangeException();
            }
            SetIntegerElement(1, 3, value);
         }
      }

      public int RefSegNo {
         get { return GetIntegerElement(1, 4); }
         set {
            if (value < 1 || value > 999) {
               throw new ArgumentOutOfRangeException();
            }
            SetIntegerElement(1, 4, value);
         }
      }

      /// <summary>
      /// Exposes the backing list itself rather than a copy; lookups assume its order is kept.
      /// </summary>
      public IList Elements {
         get { return m_vaDataElement; }
      }
   }
}
