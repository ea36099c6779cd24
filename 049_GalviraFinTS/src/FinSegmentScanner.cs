/*
 * Reads a segment one byte at a time and reports where elements start, where the segment ends, and
 * the current and previous (DEG, GD) positions. '+' moves to the next DEG with GD 1, ':' moves to
 * the next GD, and '?' turns the following byte into plain content. '@', digits and '@' announce a
 * binary payload, which the caller must skip itself before scanning the next byte. Length counts
 * every byte scanned plus each payload length.
 */
using System;

namespace Galvira.FinTS {
   public class FinSegmentScanner {
      private FinSegmentScannerState m_nState = FinSegmentScannerState.StartElement;
      /// <summary>
      /// A payload length is added when the byte after the payload is scanned, so it is not yet
      /// counted at the moment AfterBinLength is returned.
      /// </summary>
      private int m_nLength;
      private int m_nBinLength;
      private int m_nDEG = 1;
      private int m_nGD = 1;
      /// <summary>
      /// Position of the element closed by the last separator; 0 until the first separator.
      /// </summary>
      private int m_nPrevDEG = 0;
      private int m_nPrevGD = 0;

      public FinSegmentScannerState State {
         get { return m_nState; }
      }
      public bool EndOfSegment {
         get { return (m_nState == FinSegmentScannerState.EndOfSegment); }
      }
      public int Length {
         get { return m_nLength; }
      }
      public int BinLength {
         get { return m_nBinLength; }
      }
      public int DEG {
         get { return m_nDEG; }
      }
      public int GD {
         get { return m_nGD; }
      }
      public int PrevDEG {
         get { return m_nPrevDEG; }
      }
      public int PrevGD {
         get { return m_nPrevGD; }
      }

      /// <summary>
      /// Returns to the constructed state so that one instance can scan another segment.
      /// </summary>
      public void Restart() {
         m_nState = FinSegmentScannerState.StartElement;
         m_nBinLength = 0;
         m_nDEG = 1;
         m_nGD = 1;
         m_nPrevDEG = 0;
         m_nPrevGD = 0;
         m_nLength = 0;
      }

      /// <summary>
      /// States without a case, EndOfSegment and ParseError among them, throw
      /// InvalidOperationException on further bytes. Example: "A:B+C'" returns Vanilla,
      /// StartElement at (1,2), Vanilla, StartElement at (2,1), Vanilla and EndOfSegment, with
      /// Length 6.
      /// </summary>
      public FinSegmentScannerState Scan(byte ch) {
         m_nLength++;
         switch (m_nState) {
            case FinSegmentScannerState.StartElement:
               switch (ch) {
                  case (byte)'@':
                     m_nState = FinSegmentScannerState.BinLength;
                     m_nBinLength = 0;
                     break;
                  case (byte)'\'':
                     m_nState = FinSegmentScannerState.EndOfSegment;
                     break;
                  // Consecutive separators, as in "A++B", come through here, so an empty element
                  // only advances the position.
                  case (byte)'+':
                     _StartDEG();
                     break;
                  case (byte)':':
                     _StartGD();
                     break;
                  case (byte)'?':
                     m_nState = FinSegmentScannerState.Quote;
                     break;
                  default:
                     m_nState = FinSegmentScannerState.Vanilla;
                     break;
               }
               break;

            case FinSegmentScannerState.Vanilla:
               switch (ch) {
                  case (byte)'\'':
                     m_nState = FinSegmentScannerState.EndOfSegment;
                     break;
                  case (byte)'+':
                     _StartDEG();
                     break;
                  case (byte)':':
                     _StartGD();
                     break;
                  case (byte)'?':
                     m_nState = FinSegmentScannerState.Quote;
                     break;
               }
               break;

            case FinSegmentScannerState.Quote:
               m_nState = FinSegmentScannerState.Vanilla;
               break;

            // Digits accumulate in decimal, so "@12@" yields 12 and "@@" yields 0. Any other byte
            // before the closing '@' is a parse error.
            case FinSegmentScannerState.BinLength:
               if (ch == (byte)'@') {
                  m_nState = FinSegmentScannerState.AfterBinLength;
               } else if (ch < '0' || ch > '9') {
                  m_nState = FinSegmentScannerState.ParseError;
               } else {
                  m_nBinLength *= 10;
                  m_nBinLength += (ch - '0');
                  // Growth past Int32.MaxValue that wraps to a negative value is reported as a
                  // parse error.
                  if (m_nBinLength < 0) {
                     m_nState = FinSegmentScannerState.ParseError;
                  }
               }
               break;

            // Entered with the byte after the payload, which must be a separator or the
            // terminator; the payload length is added to Length here.
            case FinSegmentScannerState.AfterBinLength:
               m_nLength += m_nBinLength;
               switch (ch) {
                  case (byte)'\'':
                     m_nState = FinSegmentScannerState.EndOfSegment;
                     break;
                  case (byte)'+':
                     _StartDEG();
                     break;
                  case (byte)':':
                     _StartGD();
                     break;
                  default:
                     m_nState = FinSegmentScannerState.ParseError;
                     break;
               }
               break;

            default:
               throw new InvalidOperationException();
         }

         return m_nState;
      }

      /// <summary>
      /// Saves the position just closed so the caller can file the text it collected there.
      /// </summary>
      private void _StartDEG() {
         m_nPrevDEG = m_nDEG;
         m_nPrevGD = m_nGD;
         m_nDEG++;
         m_nGD = 1;
         m_nState = FinSegmentScannerState.StartElement;
      }

      private void _StartGD() {
         m_nPrevDEG = m_nDEG;
         m_nPrevGD = m_nGD;
         m_nGD++;
         m_nState = FinSegmentScannerState.StartElement;
      }
   }
}
