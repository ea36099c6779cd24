using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace DPSYNCLib
{
	// Coclass interface and event interface of the type library, which the interop file names but does not hold.
	[ComImport]
	[Guid("4A937E44-AD1B-11D5-A856-0010B500717D")]
	[CoClass(typeof(DPSyncClass))]
	public interface DPSync : _DDPSync, _DDPSyncEvents_Event
	{
	}

	[ComVisible(false)]
	[TypeLibType(TypeLibTypeFlags.FHidden)]
	public interface _DDPSyncEvents_Event
	{
		event _DDPSyncEvents_NotifyEventHandler Notify;
	}

	public partial class DPSyncClass
	{
		public virtual extern event _DDPSyncEvents_NotifyEventHandler Notify;
	}
}
