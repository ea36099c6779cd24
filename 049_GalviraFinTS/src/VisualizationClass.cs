namespace Galvira.FinTS
{
	/// <summary>
	/// Visualisation classes of orders (HKTAN), as the order builders and the syntax file of
	/// FinTransmogrifier give them; the class decides which order data the TAN generator shows.
	/// </summary>
	public static class VisualizationClass
	{
		public const int None = 0;
		public const int CreditCardDebit = 1;
		public const int CreditAdvice = 4;
		public const int Debit = 5;
		public const int ForeignTransfer = 10;
		public const int DirectDebit = 15;
		public const int Dispositions = 22;
		public const int NationalBillPayment = 40;
		public const int InternationalBillPayment = 41;
	}
}
