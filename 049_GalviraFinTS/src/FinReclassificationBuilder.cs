/*
 * Builds reclassification orders with the inherited single-order logic. It only registers HKUMB
 * version 2 as the preferred form and version 1 as the alternative, each with its HIUMBS response.
 */
using Galvira.Swift;

namespace Galvira.FinTS
{
    public class FinReclassificationBuilder : FinSingOrderBuilder
    {
        #region constructor

        public FinReclassificationBuilder(FinContact aContact)
            : base(aContact)
        {
            FinOrderSegmentInfo[] vSegInfo = new FinOrderSegmentInfo[] {
                new FinOrderSegmentInfo("HKUMB","HIUMBS",2,300),  // preferred form
                new FinOrderSegmentInfo("HKUMB","HIUMBS",1,220),  // alternative form
            };
            Init(vSegInfo);
        }

        #endregion
    }
}
