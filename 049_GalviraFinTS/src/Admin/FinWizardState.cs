/*
 * Numbers the steps of two wizards, one building a new profile and one changing an existing
 * profile's keys; each starts from Null at zero.
 */
namespace Galvira.FinTS.Admin
{
internal enum FinWizardProfileChangeState
{
	Null = 0,
	WelcomeProfileChange = 1,
	SelectNewKeyFile = 2,
	InitBankKeys = 3,
	ChangeUserKeys = 4,
	FinishProfileChange = 5
}

internal enum FinWizardState
{
	Null = 0,
	SelectSecurityMedia = 1,
	SelectSmartCard = 2,
	SelectKeyFile = 3,
	Passphrase = 4,
	SelectContactIndex = 5,
	SelectBankCode = 6,
	SelectUser = 7,
	SelectCommAddress = 8,
	SelectVersion = 9,
	SelectTanProc = 10,
	InitBankKeys = 11,
	InitUserKeys = 12,
	Finish = 13
}

}// namespace Galvira.FinTS.Admin
