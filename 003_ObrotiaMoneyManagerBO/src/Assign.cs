/*
 * Import states a bank transaction can take; BankTransaction maps each state to a status icon.
 */
namespace Obrotia.MoneyManager.BO
{
	public enum Assign
	{
		Exists,
		MaybeManuallyImported,
		Auto,
		Manually,
		Not
	}
}
