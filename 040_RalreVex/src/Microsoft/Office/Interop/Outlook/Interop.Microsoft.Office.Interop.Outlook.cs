/*
 * Declares a few Outlook COM interfaces and one enum as type-equivalent local definitions, marked
 * by the TypeIdentifier attributes, so callers can add attachments and recipients, resolve a
 * recipient and show an inspector window.
 */
using System;
using System.Collections;
using System.ComponentModel;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Security.Permissions;

namespace Microsoft.Office.Interop.Outlook
{
	[ComImport, Guid("0006303C-0000-0000-C000-000000000046"), TypeIdentifier]
	[DefaultMember("Item")]
	public interface Attachments : IEnumerable
	{
		/// <summary>
		/// Only Add is declared, with the Source argument required and the others optional COM
		/// variants.
		/// </summary>
		[DispId(101)]
[return: MarshalAs(UnmanagedType.Interface)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		Attachment Add([In][MarshalAs(UnmanagedType.Struct)] object Source, [Optional][In][MarshalAs(UnmanagedType.Struct)] object Type, [Optional][In][MarshalAs(UnmanagedType.Struct)] object Position, [Optional][In][MarshalAs(UnmanagedType.Struct)] object DisplayName);
	}

	[TypeIdentifier("00062fff-0000-0000-c000-000000000046", "Microsoft.Office.Interop.Outlook.OlItemType")]
	public enum OlItemType
	{
		olMailItem,
		olAppointmentItem,
		olContactItem,
		olTaskItem,
		olJournalItem,
		olNoteItem,
		olPostItem,
		olDistributionListItem,
		/// <summary>
		/// The explicit 11 skips values 8 to 10, so olMobileItemMMS becomes 12; the numbers must
		/// match the type library's.
		/// </summary>
		olMobileItemSMS = 11,
		olMobileItemMMS
	}

	[ComImport, Guid("00063045-0000-0000-C000-000000000046"), TypeIdentifier]
	public interface Recipient
	{
		[DispId(113)]
[MethodImpl(MethodImplOptions.InternalCall)]
		bool Resolve();
	}

	[ComImport, DefaultMember("Item"), Guid("0006303B-0000-0000-C000-000000000046"), TypeIdentifier]
	public interface Recipients : IEnumerable
	{
		/// <summary>
		/// Add takes the recipient as a BSTR string and returns the new Recipient, whose Resolve
		/// reports success as a bool.
		/// </summary>
		[DispId(111)]
[return: MarshalAs(UnmanagedType.Interface)]
		[MethodImpl(MethodImplOptions.InternalCall)]
		Recipient Add([In][MarshalAs(UnmanagedType.BStr)] string Name);
	}

	[Guid("00063005-0000-0000-C000-000000000046"), TypeIdentifier]
	[ComImport]
	public interface _Inspector
	{
		/// <summary>
		/// Modal is an optional variant.
		/// </summary>
		[DispId(8452)]
[MethodImpl(MethodImplOptions.InternalCall)]
		void Display([In][Optional][MarshalAs(UnmanagedType.Struct)] object Modal);
	}
}
