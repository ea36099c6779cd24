/*
 * Flag states for a docket; Visible (0x0E) joins Running, Cancelled and Finished.
 */
namespace Galvira.FinTS.Forms
{
using System;


[Flags]
public enum FinDocketState
{
	Null      = 0x00,
	Ready     = 0x01,
	Running   = 0x02,
	Cancelled = 0x04,
	Finished  = 0x08,
	Closed    = 0x1000,

	Visible   = Running|Cancelled|Finished
}

}// namespace Galvira.FinTS.Forms
