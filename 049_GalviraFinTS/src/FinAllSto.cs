using System;

namespace Galvira.FinTS {
    /// <summary>
    /// An order for the list of all standing orders of an account (HKDAB).
    /// </summary>
    public class FinAllSto : FinOrder {
        public FinAllSto(FinSegment aOrderSegment)
            : base(aOrderSegment, "FinAllSto") {
        }
    }
}
