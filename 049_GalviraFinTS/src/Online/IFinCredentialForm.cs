/*
 * Contract for entering credentials and for a prompt that is shown during secure authentication
 * and then hidden with its result.
 */
namespace Galvira.FinTS.Online
{
using Galvira.Swift;


public interface IFinCredentialForm
{
	bool GetCredential(FinContact aContact, FinCredential aCredential);

	void ShowPromptAuthenticateSecure(FinContact aContact, string sPrompt);

	void HidePromptAuthenticateSecure(FinContact aContact,
	                                  FinAuthenticateResult nResult);
}


}// namespace Galvira.FinTS.Online
