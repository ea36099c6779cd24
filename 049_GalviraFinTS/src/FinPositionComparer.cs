/*
 * Sorts data elements by position, first by DEG and then by GD, both ascending. The comparer holds
 * no state, so one shared instance serves every caller.
 */
using System.Collections.Generic;

namespace Galvira.FinTS
{
    internal sealed class FinPositionComparer :
        System.Collections.Generic.IComparer<FinDataElement>
    {
        #region singleton

        private static FinPositionComparer g_aPositionComparer = new FinPositionComparer();

        public static FinPositionComparer Singleton
        {
            get { return g_aPositionComparer; }
        }
        #endregion

        #region IComparer

        public int Compare(FinDataElement aLeftDE, FinDataElement aRightDE)
        {
            // Example: DEG 2, GD 3 against DEG 2, GD 1 gives 1; DEG 1 against DEG 2 gives -1,
            // whatever the GD values.
            if (aLeftDE.DEG < aRightDE.DEG || aLeftDE.DEG == aRightDE.DEG && aLeftDE.GD < aRightDE.GD)
                return -1;
            if (aLeftDE.DEG == aRightDE.DEG && aLeftDE.GD == aRightDE.GD)
                return 0;
            return 1;
        }

        #endregion
    }
}
