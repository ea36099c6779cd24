using System;
using Galvira.Swift;

namespace Galvira.FinTS {
    /// <summary>
    /// Information on a credit card statement (DKKKA transaction).
    /// </summary>
    public class FinCreditCardStmtInfo {
        public SwiftDate StmtDate;
    }
}
