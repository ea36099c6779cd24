/*
 * Holds a byte table that the static constructor builds once, and returns strings from it by byte
 * offset. The constructor passes an embedded string through ITC.A and MVC.A, opens a stream with
 * OWC.A and YG.A, and reads that stream into data with PC.A. A(index) reads a length prefix at the
 * offset, passes that many following bytes through MVC.A and ZCD.A, and returns the result. If any
 * step fails, it logs the offset, length and partial text through GD.B, then rethrows.
 */
using System;

namespace A
{
    internal sealed class QC
    {
        internal static readonly byte[] data;

        static QC()
        {
            if (data == null)
            {
                string value = "RW1haWxPcGVuVmlld1Byb0VtYWlsT3BlblZpZXdQcm8=";
                byte[] bytes = ITC.A(value);
                value = MVC.A(KTC.A(), bytes, 0, bytes.Length);
                    
            System.IO.Stream stream = OWC.A(YG.A(), value);
            data = PC.A(stream);
            }
        }

        public QC()
        {
        }

        /// <summary>
        /// The prefix is 1, 2 or 4 bytes, chosen by the top two bits of the first byte. For
        /// example, 0x85 0x10 gives (0x05 &lt;&lt; 8) | 0x10 = 1296, and index then moves past both
        /// prefix bytes.
        /// </summary>
        internal static string A(int index)
        {
            int length = 0;
            string text = null;
            try
            {
                length = 0;
                if ((data[index] & 128) == 0)
                {
                    length = (int)data[index];
                    index++;
                }
                else if ((data[index] & 64) == 0)
                {
                    length = (int)((data[index] & 127) << 8);
                    length |= (int)data[index + 1];
                    index += 2;
                }
                else
                {
                    length = (int)((data[index] & 63) << 24);
                    length |= (int)data[index + 1] << 16;
                    length |= (int)data[index + 2] << 8;
                    length |= (int)data[index + 3];
                    index += 4;
                }

                // A zero length returns an empty string without calling MVC.A.
                if (length < 1)
                {
                    return string.Empty;
                }

                text = MVC.A(AQC.A(), data, index, length);
                return ZCD.A(text);
            }
            catch (Exception ex)
            {
                GD.B(new object[]
                        {                        
                            ex, index, length, text
                });
                throw;
            }
        }
    }
}
