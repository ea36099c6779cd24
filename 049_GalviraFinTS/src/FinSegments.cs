/*
 * Keeps segments in insertion order, reads and writes them as a stream, and looks them up by type
 * with a version limit. Read keeps calling FinSegment.Read until it returns null. Write can put CR
 * LF after each segment, which Read skips when whitespace skipping is on.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;

namespace Galvira.FinTS {
   public class FinSegments : IEnumerable {
      private List<FinSegment> m_vaSegments;

      public FinSegment this[int i] {
         get { return GetSegment(i); }
      }

      public FinSegment GetSegment(int i) {
         if (i < 0 || i >= m_vaSegments.Count) {
            throw new ArgumentOutOfRangeException();
         }
         return m_vaSegments[i];
      }

      public int Count {
         get { return m_vaSegments.Count; }
      }

      public FinSegments() {
         m_vaSegments = new List<FinSegment>();
      }

      /// <summary>
      /// Scans in list order. With nMaxSegmentVersion 0 the first segment of the type wins, and an
      /// exact version match returns at once. Otherwise the highest version below the maximum is
      /// kept, so versions 3, 5 and 7 with maximum 6 return the version 5 segment. Returns null
      /// when nothing qualifies.
      /// </summary>
      public FinSegment FindSegment(string sSegmentType, int nMaxSegmentVersion) {
         if (sSegmentType == null) {
            throw new ArgumentNullException();
         }
         if (nMaxSegmentVersion < 0) {
            throw new ArgumentOutOfRangeException();
         }

         int nBestVersion = -1;
         FinSegment aBestSegment = null;

         foreach (FinSegment aSegment in m_vaSegments) {
            if (sSegmentType == aSegment.Type) {
               if (nMaxSegmentVersion == 0 || nMaxSegmentVersion == aSegment.Version) {
                  aBestSegment = aSegment;
                  break;
               }
               if (aSegment.Version < nMaxSegmentVersion && aSegment.Version > nBestVersion) {
                  nBestVersion = aSegment.Version;
                  aBestSegment = aSegment;
               }
            }
         }

         return aBestSegment;
      }

      public void Write(Stream aStream, bool fAddWhitespace) {
         foreach (FinSegment aSegment in m_vaSegments) {
            aSegment.Write(aStream);
            if (fAddWhitespace) {
               aStream.WriteByte((byte)'\r');
               aStream.WriteByte((byte)'\n');
            }
         }
      }

      public static FinSegments Read(Stream aStream, bool fSkipWhitespace) {
         FinSegments aSegments = new FinSegments();
         for (; ; ) {
            // Each segment may be up to Int32.MaxValue bytes.
            FinSegment aSegment = FinSegment.Read(aStream, Int32.MaxValue, fSkipWhitespace);
            if (aSegment == null) {
               break;
            }
            aSegments.Add(aSegment);
         }
         return aSegments;
      }

      public void Add(FinSegment aSegment) {
         m_vaSegments.Add(aSegment);
      }

      public void Remove(FinSegment aSegment) {
         m_vaSegments.Remove(aSegment);
      }

      public void Clear() {
         m_vaSegments.Clear();
      }

      public IEnumerator GetEnumerator() {
         return (IEnumerator)m_vaSegments.GetEnumerator();
      }
   }
}
