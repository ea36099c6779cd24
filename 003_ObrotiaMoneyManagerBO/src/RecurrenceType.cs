/*
 * Recurrence intervals for a repeating transaction: weekly, monthly or yearly.
 */
using Obrotia.Configuration;

namespace Obrotia.MoneyManager.BO
{
	public enum RecurrenceType
	{
		Weekly,
		Monthly,
		Yearly
	}
}
