/*
 * Declares attachment, attachment-collection and utility COM interfaces marked TypeIdentifier, so
 * the runtime treats each as equivalent to any interop type with the same Guid. Object and string
 * parameters marshal as VARIANT and BSTR.
 */
namespace Redemption
{
	using System;
	using System.Collections;
	using System.Runtime.CompilerServices;
	using System.Runtime.InteropServices;

	[Guid("82B58FCB-73F3-46DC-A52D-74D3FE359702"), ComImport, TypeIdentifier]
	public interface IAttachments : IEnumerable
	{
		/// <summary>
		/// IEnumerable lets callers foreach over attachments; COM interop supplies the enumerator.
		/// </summary>
		int Count { [DispId(80)] get; }
		/// <summary>
		/// IndexerName only renames the underlying property; C# callers still write
		/// attachments[index].
		/// </summary>
		[IndexerName("_Item")]
		Attachment this[[In, MarshalAs(UnmanagedType.Struct)] object Index] { [DispId(0)] [return: MarshalAs(UnmanagedType.Interface)] get; }
		/// <summary>
		/// The three Optional parameters may be omitted by callers.
		/// </summary>
		[DispId(0x65), MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		Attachment Add([In, MarshalAs(UnmanagedType.Struct)] object Source, [In, Optional, MarshalAs(UnmanagedType.Struct)] object Type, [In, Optional, MarshalAs(UnmanagedType.Struct)] object Position, [In, Optional, MarshalAs(UnmanagedType.Struct)] object DisplayName);
	}

	[Guid("47146231-B550-4B13-B9E7-4257F740F39D"), ComImport, TypeIdentifier]
	public interface IAttachment
	{
		/// <summary>
		/// Read-only here but writable on IRDOAttachment, whose members use different DispIds.
		/// </summary>
		string FileName { [DispId(0x3704)] [return: MarshalAs(UnmanagedType.BStr)] get; }
		[DispId(0x69), MethodImpl(MethodImplOptions.InternalCall)]
		void Delete();
		[DispId(0x68), MethodImpl(MethodImplOptions.InternalCall)]
		void SaveAsFile([In, MarshalAs(UnmanagedType.BStr)] string Path);
		/// <summary>
		/// Read and written by integer property tag, e.g. attachment[tag] = value.
		/// </summary>
		[IndexerName("Fields")]
		object this[[In] int PropTag] { [DispId(4)] [return: MarshalAs(UnmanagedType.Struct)] get; [DispId(4)] [param: In, MarshalAs(UnmanagedType.Struct)] set; }
	}

	[ComImport, Guid("D45B0772-5801-4E61-9CBA-84120557A4D7"), TypeIdentifier]
	public interface IMAPIUtils
	{
		/// <summary>
		/// Both arguments default to 0, so DeliverNow() is valid.
		/// </summary>
		[DispId(4), MethodImpl(MethodImplOptions.InternalCall)]
		void DeliverNow([In] int Flags = 0, [In] int ParentWndHandle = 0);
	}

	[ComImport, Guid("5C3D4791-B887-490E-8253-CCC0BC7E15C9"), TypeIdentifier]
	public interface IRDOAttachment : _MAPIProp
	{
		string FileName { [DispId(0x68)] [return: MarshalAs(UnmanagedType.BStr)] get; [DispId(0x68)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
		[DispId(10), MethodImpl(MethodImplOptions.InternalCall)]
		void Delete();
		[DispId(11), MethodImpl(MethodImplOptions.InternalCall)]
		void SaveAsFile([In, MarshalAs(UnmanagedType.BStr)] string Path);
		string ContentID { [DispId(0x60030018)] [return: MarshalAs(UnmanagedType.BStr)] get; [DispId(0x60030018)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
	}
}
