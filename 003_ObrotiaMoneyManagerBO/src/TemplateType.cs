/*
 * Kinds of online-banking template; None makes TypeString return null.
 */
namespace Obrotia.MoneyManager.BO
{
	public enum TemplateType
	{
		None,
		Verwendungszweck,
		Bankverbindung
	}
}
