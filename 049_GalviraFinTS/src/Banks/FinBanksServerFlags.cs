/*
 * Defines flag sets for RDH versions and server options, and a record tag that packs a record type
 * and a length.
 */
namespace Galvira.FinTS.Banks
{
using System;


[Flags]
public enum FinBanksRdhVersionSet
{
	None   = 0x0000,

	RDH1   = 0x0001,
	RDH2   = 0x0002,
	RDH3   = 0x0004,
	RDH4   = 0x0008,
	RDH5   = 0x0010,
	RDH6   = 0x0020,
	RDH7   = 0x0040,
	RDH8   = 0x0080,
	RDH9   = 0x0100,
	RDH10  = 0x0200,

	All    = RDH1|RDH2|RDH3|RDH4|RDH5|RDH6|RDH7|RDH8|RDH9|RDH10
}

internal enum FinBanksRecordTag : ushort
{
	String = 0x0000,
	Bank   = 0x8000,
	Server = 0x9000,

	/// <summary>
	/// Tag 0x9012 masks to Server (0x9000) with length 0x012, so a length can reach at most 4095.
	/// </summary>
	TypeMask   = 0xF000,
	LengthMask = 0x0FFF
}

[Flags]
public enum FinBanksServerFlags
{
	None         = 0x0000,
	PIN1         = 0x0001,
	PIN2         = 0x0002,

	DDV1         = 0x0100,
	DDV2         = 0x0200
}

}// namespace Galvira.FinTS.Banks
