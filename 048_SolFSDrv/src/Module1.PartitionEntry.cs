/*
 * Fills a partition table entry with zeroed flags and CHS fields, storing only the system ID and
 * 512-byte sector values, e.g. Offset 1048576 gives FirstLBA 2048.
 */
using System;

internal partial class Module1
{
	internal static unsafe void FillPartitionEntry(PartitionTableEntryStruct* Entry, byte SystemID, ulong Offset,
		ulong Size)
	{
		Entry->Flags = 0;
		Entry->FirstHead = 0;
		Entry->FirstSector = 0;
		Entry->FirstCylinder = 0;
		Entry->SystemID = SystemID;
		Entry->LastHead = 0;
		Entry->LastSector = 0;
		Entry->LastCylinder = 0;
		Entry->FirstLBA = (uint)(Offset >> 9);
		Entry->SectorsCount = (uint)(Size >> 9);
	}
}
