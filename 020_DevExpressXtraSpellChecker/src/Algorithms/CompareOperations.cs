/*
 * Delegate types: a factory returning an OperationBase, and a stop-status query returning bool.
 */
namespace DevExpress.XtraSpellChecker.Algorithms {
    public delegate OperationBase CreateOperation(NearMissStrategy strategy, ISpellCheckerDictionary dictionary, int timeOut);
    public delegate bool GetStopStatus();
}
