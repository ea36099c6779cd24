/*
 * Hosts a COM ActiveX control inside a Windows Forms AxHost, so that .NET code can call the
 * control's methods and receive its Notify event. AxHost calls AttachInterfaces to cast the
 * running control to its interface and store it in ocx. It calls CreateSink to connect an event
 * multicaster to the control's event interface, and DetachSink to disconnect it. Each public
 * method checks ocx and then forwards its arguments unchanged, returning the control's result.
 * Notify delivers a _DDPSyncEvents_NotifyEvent carrying a short type code and two strings.
 */
using System;
using System.ComponentModel;
using System.Drawing.Design;
using System.Windows.Forms;
using System.Windows.Forms.Design;

namespace AxDPSYNCLib
{
	#region AxDPSync hosting class

	[ClsidAttribute("{4a937e46-ad1b-11d5-a856-0010b500717d}")]
	[DesignTimeVisibleAttribute(true)]
	[DefaultEvent("Notify")]
	public class AxDPSync : AxHost
	{
		/// <summary>
		/// Stays null until AttachInterfaces succeeds. Every public method throws
		/// InvalidActiveXStateException while it is null, for example before the control's handle
		/// exists.
		/// </summary>
		private DPSYNCLib._DDPSync ocx = null;
		private AxDPSyncEventMulticaster eventMulticaster;
		/// <summary>
		/// Set by CreateSink and used by DetachSink to break the connection.
		/// </summary>
		private System.Windows.Forms.AxHost.ConnectionPointCookie cookie;

		/// <summary>
		/// Passes the same class id as ClsidAttribute, and AxHost uses it to create the control.
		/// </summary>
		public AxDPSync() : base("4a937e46-ad1b-11d5-a856-0010b500717d")
		{
		}


		#region Event definitions
		
		public event _DDPSyncEvents_NotifyEventHandler Notify;
		

		#endregion Event definitions

		#region AxHost overrides

		protected override void CreateSink()
		{
			try 
			{
				eventMulticaster = new AxDPSyncEventMulticaster(this);
				// Uses ocx, so AttachInterfaces must already have run. If this throws, the
				// exception is dropped, cookie stays null and no Notify events arrive.
				cookie = new ConnectionPointCookie(this.ocx, eventMulticaster, typeof(DPSYNCLib._DDPSyncEvents));
			} 
			catch (Exception)
			{
			}
		}

		protected override void DetachSink()
		{
			try 
			{
				// When CreateSink failed, cookie is null; the resulting exception is caught here,
				// so detaching never throws.
				cookie.Disconnect();
			} 
			catch (Exception)
			{
			}
		}

		protected override void AttachInterfaces()
		{
			try 
			{
				// If the cast fails, ocx stays null and later calls throw
				// InvalidActiveXStateException instead of this exception.
				this.ocx = (DPSYNCLib._DDPSync) this.GetOcx();
			}
			catch (Exception)
			{
			}
		}

		#endregion AxHost overrides

		#region Delegate and Event Publishing Helper methods

		/// <summary>
		/// Internal, so only code in this assembly, such as the multicaster given this host in
		/// CreateSink, can fire Notify.
		/// </summary>
		internal void RaiseOnNotify(object sender, _DDPSyncEvents_NotifyEvent e)
		{
			// Without subscribers Notify is null, and invoking it would throw.
			if (Notify != null)
			{
				Notify(sender, e);
			}
		}
		#endregion Delegate and Event Publishing Helper methods


		//
		//Component Methods
		//
		public virtual void SetSourcePath(string pPathname)
		{
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("SetSourcePath", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
			ocx.SetSourcePath(pPathname);
		}

		public virtual bool Replicate()
		{
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("Replicate", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
			bool ret = ocx.Replicate();
			return ret;
		}

		public virtual void SetTargetPath(string pPathname)
		{
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("SetTargetPath", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
			ocx.SetTargetPath(pPathname);
		}

		public virtual bool Synchronize(short flags)
		{
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("Synchronize", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
			bool ret = ocx.Synchronize(flags);
			return ret;
		}

		public virtual void ChangeDestination(string newDestPath)
		{
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("ChangeDestination", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
			ocx.ChangeDestination(newDestPath);
		}

		public virtual bool MaintainCache(string rootDirectory, string extension, int maxSize, short month, short day, short year)
		{
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("MaintainCache", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
			bool ret = ocx.MaintainCache(rootDirectory, extension, maxSize, month, day, year);
			return ret;
		}

		public virtual int CheckCache(string rootDirectory, string extension)
		{
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("CheckCache", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
			int ret = ocx.CheckCache(rootDirectory, extension);
			return ret;
		}

		public virtual bool SetLogPath(string pPath)
		{
            if (this.ocx == null)
            {
                throw new AxHost.InvalidActiveXStateException("SetLogPath", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
			bool ret = ocx.SetLogPath(pPath);
			return ret;
		}

	}
	#endregion AxDPSync hosting class

	//*************************************************************
	//	_DDPSyncEvents_NotifyEvent
	//*************************************************************
	public class _DDPSyncEvents_NotifyEvent 
	{


		public short type;
		public string pSrc;
		public string pDest;

		/// <summary>
		/// The fields are public and are set only here, in the order the handler receives them.
		/// </summary>
		public _DDPSyncEvents_NotifyEvent(short type,string pSrc,string pDest)
		{
			this.type = type;
			this.pSrc = pSrc;
			this.pDest = pDest;
		}
	}

	public delegate void _DDPSyncEvents_NotifyEventHandler(object sender, _DDPSyncEvents_NotifyEvent e);


}
