using System;
using System.Globalization;

namespace Galvira.Swift {

    /// <summary>Text forms of a SwiftDate.</summary>
    public enum SwiftDateFormat {
        /// <summary>yyyyMMdd, the FinTS date.</summary>
        DateCompact,
        /// <summary>yyyyMMdd.</summary>
        YYYYMMDD,
        /// <summary>yyMMdd, the SWIFT date.</summary>
        YYMMDD,
        /// <summary>yyyy-MM-dd.</summary>
        IsoDate,
        /// <summary>yyyy-MM-dd, as XML writes dates.</summary>
        Internet,
        /// <summary>yyyy-MM-dd, an XML date element.</summary>
        DATE,
    }

    /// <summary>A calendar date without time; the default value is the null date.</summary>
    [Serializable]
    public struct SwiftDate : IComparable<SwiftDate> {
        private readonly DateTime m_tDate;
        private readonly bool m_fSet;

        public static readonly SwiftDate NullDate = new SwiftDate();
        public static readonly SwiftDate Null = NullDate;

        public SwiftDate(DateTime tDate) {
            m_tDate = tDate.Date;
            m_fSet = true;
        }

        public SwiftDate(int nYear, int nMonth, int nDay) : this(new DateTime(nYear, nMonth, nDay)) {
        }

        public bool IsNull { get { return !m_fSet; } }
        public int Year { get { return m_tDate.Year; } }
        public int Month { get { return m_tDate.Month; } }
        public int Day { get { return m_tDate.Day; } }

        public DateTime ToDateTime() {
            return m_tDate;
        }

        private static string _Pattern(SwiftDateFormat nFormat) {
            switch (nFormat) {
                case SwiftDateFormat.YYMMDD: return "yyMMdd";
                case SwiftDateFormat.IsoDate:
                case SwiftDateFormat.Internet:
                case SwiftDateFormat.DATE: return "yyyy-MM-dd";
                default: return "yyyyMMdd";
            }
        }

        public static SwiftDate Parse(string sDate, SwiftDateFormat nFormat) {
            if (sDate == null) {
                throw new ArgumentNullException();
            }
            sDate = sDate.Trim();
            if ((nFormat == SwiftDateFormat.Internet || nFormat == SwiftDateFormat.DATE) && sDate.Length > 10) {
                sDate = sDate.Substring(0, 10);
            }
            return new SwiftDate(DateTime.ParseExact(sDate, _Pattern(nFormat), CultureInfo.InvariantCulture));
        }

        public string ToString(SwiftDateFormat nFormat) {
            return IsNull ? "" : m_tDate.ToString(_Pattern(nFormat), CultureInfo.InvariantCulture);
        }

        public override string ToString() {
            return ToString(SwiftDateFormat.IsoDate);
        }

        public int CompareTo(SwiftDate other) {
            if (IsNull || other.IsNull) {
                return (IsNull ? 0 : 1) - (other.IsNull ? 0 : 1);
            }
            return m_tDate.CompareTo(other.m_tDate);
        }

        public override bool Equals(object obj) {
            return obj is SwiftDate && CompareTo((SwiftDate) obj) == 0;
        }

        public override int GetHashCode() {
            return IsNull ? 0 : m_tDate.GetHashCode();
        }

        public static bool operator ==(SwiftDate a, SwiftDate b) { return a.CompareTo(b) == 0; }
        public static bool operator !=(SwiftDate a, SwiftDate b) { return a.CompareTo(b) != 0; }
        public static bool operator <(SwiftDate a, SwiftDate b) { return a.CompareTo(b) < 0; }
        public static bool operator >(SwiftDate a, SwiftDate b) { return a.CompareTo(b) > 0; }
        public static bool operator <=(SwiftDate a, SwiftDate b) { return a.CompareTo(b) <= 0; }
        public static bool operator >=(SwiftDate a, SwiftDate b) { return a.CompareTo(b) >= 0; }
    }

    /// <summary>A time of day (hours, minutes, seconds); the default value is the null time.</summary>
    [Serializable]
    public struct SwiftTime {
        private readonly TimeSpan m_tTime;
        private readonly bool m_fSet;

        public SwiftTime(DateTime tTime) : this(tTime.Hour, tTime.Minute, tTime.Second) {
        }

        public SwiftTime(int nHour, int nMinute, int nSecond) {
            m_tTime = new TimeSpan(nHour, nMinute, nSecond);
            m_fSet = true;
        }

        public bool IsNull { get { return !m_fSet; } }
        public int Hour { get { return m_tTime.Hours; } }
        public int Minute { get { return m_tTime.Minutes; } }
        public int Second { get { return m_tTime.Seconds; } }

        /// <summary>Parses hhmmss or hh:mm:ss.</summary>
        public static SwiftTime Parse(string sTime) {
            if (sTime == null) {
                throw new ArgumentNullException();
            }
            string s = sTime.Trim().Replace(":", "");
            if (s.Length != 6 && s.Length != 4) {
                throw new FormatException();
            }
            return new SwiftTime(int.Parse(s.Substring(0, 2), CultureInfo.InvariantCulture),
                int.Parse(s.Substring(2, 2), CultureInfo.InvariantCulture),
                s.Length == 6 ? int.Parse(s.Substring(4, 2), CultureInfo.InvariantCulture) : 0);
        }

        /// <summary>hhmmss, or hh:mm:ss with separators.</summary>
        public string ToString(bool fSeparators) {
            if (IsNull) {
                return "";
            }
            string sSep = fSeparators ? ":" : "";
            return Hour.ToString("00") + sSep + Minute.ToString("00") + sSep + Second.ToString("00");
        }

        public override string ToString() {
            return ToString(false);
        }
    }
}
