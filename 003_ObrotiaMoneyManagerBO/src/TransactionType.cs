/*
 * Kinds of transaction; Transaction picks an icon for each, and Special gets the fallback icon.
 */
using Obrotia.Configuration;

namespace Obrotia.MoneyManager.BO
{
	public enum TransactionType
	{
		Payment,
		Deposit,
		Transfer,
		Special
	}
}
