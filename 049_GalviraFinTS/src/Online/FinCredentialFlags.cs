/*
 * Defines flags that describe a credential prompt, plus the docket icon and online banking result
 * codes.
 */
namespace Galvira.FinTS.Online
{
using System;


[Flags]
public enum FinCredentialFlags
{
	None          = 0x0000,

	RepeatInput   = 0x0001,
	SaveOption    = 0x0002,
	SaveOptionChecked = 0x0004,

	Input         = 0x0010,
		/// <summary>
		/// The mask and numeric bits are separate from Input (0x0010), so InputNumeric alone leaves
		/// Input clear; both together make 0x0090.
		/// </summary>
		InputMask     = 0x0040,
		InputNumeric  = 0x0080,
	Secret        = 0x0100,
		SecretMask    = 0x0400,
		SecretNumeric = 0x0800
}

public enum FinDocketIcon
{
	None     = -2,
	SendRecv = -1,
	Success  = 0,
	Info     = 1,
	Error    = 2,
	Fatal    = 3
}

public enum FinOnlineBankingResult
{
	Success   = 0,
	Cancelled = 1,
	Failed    = 2
}


}// namespace Galvira.FinTS.Online
