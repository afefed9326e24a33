/*
 * COM-imported view of the Shell FolderItem interface, which exposes an item's name, whether it is
 * a shortcut, and its link object.
 */
namespace Shell32
{
	using System;
	using System.Reflection;
	using System.Runtime.CompilerServices;
	using System.Runtime.InteropServices;

	[Guid("FAC32C80-CBE4-11CE-8350-444553540000"), TypeIdentifier, ComImport, DefaultMember("Name")]
	public interface FolderItem
	{
		[DispId(0)]
		string Name { [MethodImpl(MethodImplOptions.InternalCall), DispId(0)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(0)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }

		/// <summary>
		/// Marshalled as IDispatch and returned as a plain object, so callers cast it to a shell
		/// link type.
		/// </summary>
		[DispId(0x60020005)]
		object GetLink { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020005)] [return: MarshalAs(UnmanagedType.IDispatch)] get; }

		[DispId(0x60020007)]
		bool IsLink { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x60020007)] get; }
	}
}
