/*
 * Holds the raw bytes of one segment and finds where a segment ends, either by reading a stream
 * byte by byte or by scanning an array. FinSegmentScanner drives both, so a '\'' inside a binary
 * payload or after '?' does not end the segment. Read returns null at the end of the stream, which
 * FinSegment.Read and FinSegments.Read use to stop. ToString gives a printable form with control
 * bytes replaced and the contents of chosen elements of some segment types hidden.
 */
using System;
using System.IO;
using System.Text;

namespace Galvira.FinTS {
   public class FinSegmentBuffer : FinByteBuffer {
      internal FinSegmentBuffer() : base() { }
      internal FinSegmentBuffer(int nInitialCapacity) : base(nInitialCapacity) { }
      internal FinSegmentBuffer(byte[] vbBytes, int nOffset, int nLength)
         : base(vbBytes, nOffset, nLength) { }

      /// <summary>
      /// Returns the bytes before the first ':', '+' or '\'', for example "HNHBK" for "HNHBK:1:3'".
      /// Gives null when the buffer is empty and throws FinParseException when no separator occurs.
      /// </summary>
      public string SegmentType {
         get {
            if (Length == 0) {
               return null;
            }

            StringBuilder aSB = new StringBuilder(6);
            byte[] vbBytes = Bytes;
            int nOffset = Offset;
            int nCount = Offset + Length;

            while (nOffset < nCount) {
               char ch = (char)vbBytes[nOffset++];
               if (ch == ':' || ch == '+' || ch == '\'') {
                  return aSB.ToString();
               }
               aSB.Append(ch);
            }

            throw new FinParseException(FinParseExceptionCode.ScannerException,
               "Invalid segment data.");
         }
      }

      /// <summary>
      /// Returns null when the stream ends before any segment byte (after optional whitespace
      /// skipping). Throws when a segment is cut off or exceeds nMaxSize.
      /// </summary>
      public static FinSegmentBuffer Read(
         Stream aStream, int nMaxSize, bool fSkipLeadingWhitespace) {
         if (aStream == null) {
            throw new ArgumentNullException();
         }
         if (nMaxSize <= 0) {
            throw new ArgumentOutOfRangeException();
         }

         FinSegmentBuffer aBuffer = new FinSegmentBuffer();
         return (aBuffer._Read(aStream, nMaxSize, fSkipLeadingWhitespace)) ?
            aBuffer : null;
      }

      /// <summary>
      /// Finds the end of the segment starting at nOffset and wraps that range of vbBytes. Binary
      /// payloads are skipped by their length, after checking that they fit in the remaining range.
      /// </summary>
      public static FinSegmentBuffer Scan(byte[] vbBytes, int nOffset, int nLength) {
         FinSegmentScanner scanner = new FinSegmentScanner();
         int nIndex = nOffset;

         while (!scanner.EndOfSegment) {
            if (nLength == 0) {
               throw new FinParseException(FinParseExceptionCode.IncompleteSegment,
                  "End of data inside of segment.");
            }

            byte b = vbBytes[nIndex++];
            nLength--;

            FinSegmentScannerState state = scanner.Scan((byte)b);
            if (state == FinSegmentScannerState.AfterBinLength) {
               if (scanner.BinLength > nLength) {
                  throw new FinParseException(FinParseExceptionCode.IncompleteSegment,
                     "End of data inside of binary data element.");
               }
               nIndex += scanner.BinLength;
               nLength -= scanner.BinLength;
            }
         }
         // scanner.Length includes binary payloads, so "X+@2@ab'" gives 8.
         return new FinSegmentBuffer(vbBytes, nOffset, scanner.Length);
      }

      /// <summary>
      /// Bytes below space, other than CR and LF, become a middle dot so that binary data prints.
      /// After that, element contents are masked for HNSHA at 4:1, DKPAE and HKPAE at 2:1, and
      /// HNVSD at 2:1.
      /// </summary>
      public override string ToString() {
         byte[] vbBytes = Bytes;
         char[] vchSeg = new char[Length];

         for (int i = 0; i < Length; i++) {
            byte b = vbBytes[Offset + i];
            vchSeg[i] = (b >= ' ' || b == '\n' || b == '\r') ? (char)b : '\xb7';
         }

         switch (SegmentType) {
            case "HNSHA":
               _MaskElement(vchSeg, 4, 1);
               break;
            case "DKPAE":
            case "HKPAE":
               _MaskElement(vchSeg, 2, 1);
               break;
            case "HNVSD":
               _MaskElement(vchSeg, 2, 1);
               break;
         }

         return new string(vchSeg);
      }

      /// <summary>
      /// Appends every byte read, terminator included, and counts nMaxSize down per byte and per
      /// payload. Payloads are copied in one AppendByteStream call rather than through the scanner,
      /// which then sees only the separator after them. Returns false only when nothing but
      /// optional whitespace came before the end of the stream.
      /// </summary>
      private bool _Read(Stream aStream, int nMaxSize, bool fSkipLeadingWhitespace) {
         FinSegmentScanner aScanner = new FinSegmentScanner();
         int nChar = aStream.ReadByte();

         if (fSkipLeadingWhitespace) {
            while (nChar >= 0 && Char.IsWhiteSpace((char)nChar)) {
               nChar = aStream.ReadByte();
            }
         }

         if (nChar < 0) {
            return false;
         }

         do {
            if (nMaxSize == 0) {
               throw new FinParseException(FinParseExceptionCode.TooBig,
                  "FinSegment exceeds allowed max size.");
            }

            AppendByte((byte)nChar);
            nMaxSize--;

            aScanner.Scan((byte)nChar);
            if (aScanner.EndOfSegment) {
               break;
            } else if (aScanner.State == FinSegmentScannerState.ParseError) {
               throw new FinParseException(FinParseExceptionCode.ScannerException,
                  "FinSegment data is completely malformed.");
            }

            // A zero-length payload ("@0@") has nothing to read.
            if (aScanner.State == FinSegmentScannerState.AfterBinLength &&
               aScanner.BinLength > 0) {

               if (aScanner.BinLength > nMaxSize) {
                  throw new FinParseException(FinParseExceptionCode.TooBig,
                     "Binary size exceeds allowed max segment size.");
               }

               if (AppendByteStream(aStream, aScanner.BinLength) < aScanner.BinLength) {
                  throw new FinParseException(FinParseExceptionCode.IncompleteSegment,
                     "End of data inside of binary data element.");
               }
               nMaxSize -= aScanner.BinLength;
            }

            nChar = aStream.ReadByte();
         } while (nChar >= 0);

         // Reached only when the stream ended, since a complete segment leaves the loop through
         // break.
         if (nChar < 0) {
            throw new FinParseException(FinParseExceptionCode.IncompleteSegment,
               "End of data inside of segment.");
         }

         return true;
      }

      /// <summary>
      /// Rescans the character copy with a new scanner and replaces the content characters of the
      /// element at (nDEG, nGD) with dots, stopping at the next separator. Separators, '?' escapes
      /// and binary length digits stay visible, while payload characters are dotted and skipped.
      /// Position (1,1) never matches, because it is entered without a separator.
      /// </summary>
      private static void _MaskElement(char[] vchSeg, int nDEG, int nGD) {
         FinSegmentScanner aScanner = new FinSegmentScanner();
         bool fMask = false;

         for (int nIndex = 0; nIndex < vchSeg.Length; nIndex++) {
            FinSegmentScannerState state = aScanner.Scan((byte)vchSeg[nIndex]);
            switch (state) {
               case FinSegmentScannerState.StartElement:
                  if (fMask) {
                     return; // masking was applied, we can return!
                  }
                  if (aScanner.DEG == nDEG && aScanner.GD == nGD) {
                     fMask = true;
                  }
                  break;

               case FinSegmentScannerState.Vanilla:
                  if (fMask) {
                     vchSeg[nIndex] = '·';
                  }
                  break;

               // nIndex is on the second '@', so the payload starts at nIndex+1. Advancing by
               // BinLength lets the scanner see the separator after the payload next.
               case FinSegmentScannerState.AfterBinLength:
                  if (fMask) {
                     int nMaskIndex = nIndex + 1;
                     int nMaskEnd = nMaskIndex + aScanner.BinLength;
                     while (nMaskIndex < nMaskEnd) {
                        vchSeg[nMaskIndex++] = '·';
                     }
                  }
                  nIndex += aScanner.BinLength;
                  break;

               case FinSegmentScannerState.EndOfSegment:
               case FinSegmentScannerState.ParseError:
                  return;
            }
         }
      }
   }
}
