/*
 * Classifies a category's money flow as income, expense or other.
 */
namespace Obrotia.MoneyManager.BO
{
	public enum ExpenseType
	{
        Income,
		Expense,
		Other
	}
}
