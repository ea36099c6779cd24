namespace Galvira.Sepa {

    /// <summary>SEPA message types by their ISO 20022 "pain" number.</summary>
    public enum SepaMessageType {
        PAIN001 = 1,
        PAIN008 = 8,
        CreditTransfer = PAIN001,
        DirectDebit = PAIN008,
    }
}
