/*
 * Receives Notify calls through the _DDPSyncEvents interface, packs their three arguments into an
 * event object, and hands it to the owning AxDPSync's RaiseOnNotify.
 */
using System.Runtime.InteropServices;
using System.Security.Permissions;
using System.Windows.Forms;
using Microsoft.Win32;
using DPSYNCLib;

namespace AxDPSYNCLib
{
	[ClassInterface(ClassInterfaceType.None)]
	public class AxDPSyncEventMulticaster : _DDPSyncEvents
	{
		AxDPSync parent = null;
		
		public AxDPSyncEventMulticaster(AxDPSync parent)
		{
			this.parent = parent;
		}

		public virtual void Notify(short type, string pSrc, string pDest) {
			_DDPSyncEvents_NotifyEvent  oe = new _DDPSyncEvents_NotifyEvent(type, pSrc, pDest);
			// The parent is passed both as the object raising the event and as its sender.
			parent.RaiseOnNotify(parent, oe);
		}
	}
}
