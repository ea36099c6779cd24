/*
 * Wraps a COM component for managed code. DPSyncClass stands for the COM object, _DDPSync lists
 * its eight dispatch methods, and _DDPSyncEvents describes the single Notify call that reaches
 * clients as an event. Calls on the managed side go through COM interop by dispatch ID, and their
 * string arguments are marshaled as BSTRs. When a Notify call arrives on a
 * _DDPSyncEvents_SinkHelper, it passes its three arguments to whatever
 * _DDPSyncEvents_NotifyEventHandler is stored in the helper's delegate field. The dispatch IDs and
 * argument lists in DPSyncClass and in _DDPSync match member for member and must stay that way.
 */
namespace DPSYNCLib
{
	// Defining Wrapper Class and implementing interfaces
	[global::System.Runtime.InteropServices.ClassInterfaceAttribute(global::System.Runtime.InteropServices.ClassInterfaceType.None)]
	[global::System.Runtime.InteropServices.TypeLibTypeAttribute(global::System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
	public sealed class _DDPSyncEvents_SinkHelper : _DDPSyncEvents
	{
		// Defining Delegates and Associated Variables
		public _DDPSyncEvents_NotifyEventHandler m_NotifyDelegate;

		/// <summary>
		/// The field is public so the code that creates the sink can record a number with it; this
		/// file only resets it to zero in the constructor.
		/// </summary>
		public int m_dwCookie;


		// Defining _DDPSyncEvents methods
		public void Notify(short type, string pSrc, string pDest)
		{
			// Calling NotifyDelegate method
			if ((this.m_NotifyDelegate != null))
			{
				// The field holds one delegate, which may be multicast, so every handler combined
				// into it runs in turn with the same type, pSrc and pDest. An exception from a
				// handler is not caught here and leaves Notify. When the field is null, the
				// notification is dropped without error.
				this.m_NotifyDelegate(type, pSrc, pDest);
			}
		}

		// Constructor
		internal _DDPSyncEvents_SinkHelper()
		{
			// A new sink starts with no handler and a zero cookie, so a Notify that arrives before
			// a delegate is assigned is ignored.
			this.m_dwCookie = 0;
			this.m_NotifyDelegate = null;
		}
	}

	// CoClass wrapper
	[global::System.Runtime.InteropServices.ComSourceInterfaces("DPSYNCLib._DDPSyncEvents\0\0")]
	[global::System.Runtime.InteropServices.ClassInterface(global::System.Runtime.InteropServices.ClassInterfaceType.None)]
	[global::System.Runtime.InteropServices.TypeLibTypeAttribute(((global::System.Runtime.InteropServices.TypeLibTypeFlags)(32 | 2)))]
	[global::System.Runtime.InteropServices.Guid("4A937E46-AD1B-11D5-A856-0010B500717D")]
	[global::System.Runtime.InteropServices.ComImport()]
	public partial class DPSyncClass : _DDPSync, DPSync, _DDPSyncEvents_Event
	{
		/// <summary>
		/// This method has no managed body. Being extern with InternalCall, its call is supplied by
		/// the runtime through COM interop on the wrapped object. The path string crosses as a
		/// BSTR, and a null string reaches the component as a null BSTR.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(1)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		public virtual extern void SetSourcePath([global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string pPathname);
		
		/// <summary>
		/// The result comes back from the component over COM. Under default COM marshaling, a bool
		/// travels as a VARIANT_BOOL and is converted to true or false here.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(2)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		public virtual extern bool Replicate();
		
		/// <summary>
		/// This has the same shape as SetSourcePath but sits under dispatch ID 3. The IDs, not the
		/// declaration order, select which component method runs, so swapping two IDs would call
		/// the wrong method.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(3)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		public virtual extern void SetTargetPath([global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string pPathname);
		
		/// <summary>
		/// flags is passed through as a 16-bit integer. Nothing in this file gives its bits a
		/// meaning, so the accepted values are whatever the component defines.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(4)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		public virtual extern bool Synchronize(short flags);
		
		/// <summary>
		/// NewDestPath crosses as a BSTR, like the other path arguments, and nothing is returned to
		/// the caller.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(5)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		public virtual extern void ChangeDestination([global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string NewDestPath);
		
		/// <summary>
		/// All six arguments go by value: the two strings as BSTRs, maxSize as a 32-bit int, and
		/// month, day and year as three separate 16-bit shorts rather than one date value. A caller
		/// therefore splits a date into its parts, each of which must fit in a short.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(6)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		public virtual extern bool MaintainCache([global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string rootDirectory, [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string extension, int maxSize, short month, short day, short year);

		/// <summary>
		/// This takes the same rootDirectory and extension pair as MaintainCache but returns an int
		/// rather than a bool. The meaning of that int is set by the component, not by this file.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(7)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		public virtual extern int CheckCache([global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string rootDirectory, [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string extension);
		
		/// <summary>
		/// Unlike SetSourcePath and SetTargetPath, which return nothing, this path setter hands
		/// back a bool from the component.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(8)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		public virtual extern bool SetLogPath([global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string pPath);
	}

	// CoInterface wrapper
	[global::System.Runtime.InteropServices.ComImport()]
	[global::System.Runtime.InteropServices.TypeLibTypeAttribute(((global::System.Runtime.InteropServices.TypeLibTypeFlags)(4096 | 16)))]
	[global::System.Runtime.InteropServices.InterfaceTypeAttribute(global::System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIDispatch)]
	[global::System.Runtime.InteropServices.Guid("4A937E44-AD1B-11D5-A856-0010B500717D")]
	public interface _DDPSync
	{
		/// <summary>
		/// Because _DDPSync is an IDispatch interface, each call is made by this dispatch ID. Each
		/// member repeats the DPSyncClass member with the same ID, so a change on one side needs
		/// the same change on the other.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(1)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void SetSourcePath([global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string pPathname);
		
		/// <summary>
		/// Dispatch ID 2 is the bool-returning call with no arguments, matching Replicate in
		/// DPSyncClass.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(2)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		bool Replicate();
		
		/// <summary>
		/// Dispatch ID 3 takes one BSTR path and returns nothing, the same signature as ID 1.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(3)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void SetTargetPath([global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string pPathname);
		
		/// <summary>
		/// The short flags argument is passed unchanged to the component under dispatch ID 4.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(4)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		bool Synchronize(short flags);
		
		/// <summary>
		/// Dispatch ID 5 takes one BSTR and returns nothing, like IDs 1 and 3.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(5)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void ChangeDestination([global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string NewDestPath);
		
		/// <summary>
		/// The six parameters must keep this order and these types, since the dispatch call packs
		/// them by position.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(6)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		bool MaintainCache([global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string rootDirectory, [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string extension, int maxSize, short month, short day, short year);
		
		/// <summary>
		/// Dispatch ID 7 returns an int, the only non-bool result among the members that return a
		/// value.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(7)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		int CheckCache([global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string rootDirectory, [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string extension);
		
		/// <summary>
		/// Dispatch ID 8 is the last member; a new member would need an ID not yet used in either
		/// the class or this interface.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(8)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		bool SetLogPath([global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string pPath);
	}

	// CoInterface wrapper
	[global::System.Runtime.InteropServices.ComImport()]
	[global::System.Runtime.InteropServices.TypeLibTypeAttribute(global::System.Runtime.InteropServices.TypeLibTypeFlags.FDispatchable)]
	[global::System.Runtime.InteropServices.InterfaceTypeAttribute(global::System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIDispatch)]
	[global::System.Runtime.InteropServices.Guid("4A937E45-AD1B-11D5-A856-0010B500717D")]
	public interface _DDPSyncEvents
	{
		/// <summary>
		/// The only event member, at dispatch ID 1. Its parameters match
		/// _DDPSyncEvents_NotifyEventHandler exactly, which lets the sink helper forward the call
		/// without any conversion.
		/// </summary>
		[global::System.Runtime.InteropServices.DispIdAttribute(1)]
		[global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.PreserveSig | global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
		void Notify(short type, [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string pSrc, [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string pDest);
	}

	// Defining event related elements
	[global::System.Runtime.InteropServices.ComVisible(false)]
	public delegate void _DDPSyncEvents_NotifyEventHandler(short type, [global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string pSrc, [global::System.Runtime.InteropServices.MarshalAs(global::System.Runtime.InteropServices.UnmanagedType.BStr)] string pDest);
}
