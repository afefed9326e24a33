/*
 * COM-imported part of the Windows Shell Folder dispatch interface, giving the folder's title and
 * a lookup of a contained item by name.
 */
namespace Shell32
{
	using System;
	using System.Reflection;
	using System.Runtime.CompilerServices;
	using System.Runtime.InteropServices;

	[Guid("BBCBDE60-C3FF-11CE-8350-444553540000"), ComImport, DefaultMember("Title"), TypeIdentifier]
	public interface Folder
	{
		[DispId(0)]
		string Title { [MethodImpl(MethodImplOptions.InternalCall), DispId(0)] [return: MarshalAs(UnmanagedType.BStr)] get; }

		/// <summary>
		/// Called through its dispatch ID, and returns the FolderItem for a name within this
		/// folder.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall), DispId(1610743813)]
		[return: MarshalAs(UnmanagedType.Interface)]
		FolderItem ParseName([In, MarshalAs(UnmanagedType.BStr)] string bName);
	}
}
