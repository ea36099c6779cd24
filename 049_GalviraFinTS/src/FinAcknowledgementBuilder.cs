#region Using directives


#endregion

namespace Galvira.FinTS {
    /// <summary>
    /// A class for sending the acknowledge receipt command back to the bank system for a function, such as downloading a statement, that requires an acknowledgement code.
    /// </summary>
    public class FinAcknowledgementBuilder : FinOrderBuilder {
        /// <summary>
        /// Constructs a FinAcknowledgementBuilder for building bank orders that initiate the FinTS HKQTG transaction.
        /// </summary>
        /// <param name="aContact">The UI-independent part of the FinTS dialog</param>
        public FinAcknowledgementBuilder(FinContact aContact)
            : base(aContact, FinAcctTypeClass.Giro) {
            // The only supported version is HKQTG 1 with protocol level 300.
            FinOrderSegmentInfo[] FinOrderSegmentInfoArray = {
                new FinOrderSegmentInfo("HKQTG", "HIQTGS", 1, 300),
            };
            Init(FinOrderSegmentInfoArray);
        }
        // BuildOrder

        /// <summary>
        /// Builds a new order that sends the acknowledge receipt command to the bank system.
        /// </summary>
        /// <param name="aAcknowledgementCode">The acknowledgement code provided by the bank server to identify the message.</param>
        /// <returns>The order that sends the acknowledge receipt command.</returns>
        public FinOrder Build(FinByteBuffer aAcknowledgementCode) {
            // The acknowledgement order has no account. A null code leaves element 2 empty.
            FinSegment aHKQTG = BuildOrderSegment();
            if (aAcknowledgementCode != null)
                aHKQTG.SetBinaryElement(2, 1, aAcknowledgementCode);

            return new FinOrder(aHKQTG, "FinOrder");
        }   // Build
    }
}
