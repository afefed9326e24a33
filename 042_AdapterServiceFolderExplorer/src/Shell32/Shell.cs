namespace Shell32
{
	using System.Runtime.InteropServices;

	/// <summary>
	/// The Shell automation object (Shell.Application), with the one member the folder explorer
	/// calls: NameSpace gives the Folder of a path.
	/// </summary>
	[ComImport, Guid("D8F015C0-C278-11CE-A49E-444553540000"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch), CoClass(typeof(ShellClass))]
	public interface Shell
	{
		[DispId(0x60020002)]
		[return: MarshalAs(UnmanagedType.Interface)]
		Folder NameSpace([In, MarshalAs(UnmanagedType.Struct)] object vDir);
	}

	[ComImport, Guid("13709620-C279-11CE-A49E-444553540000"), ClassInterface(ClassInterfaceType.None)]
	public class ShellClass
	{
	}

	/// <summary>
	/// A shortcut's link object (FolderItem.GetLink), with the target Path.
	/// </summary>
	[ComImport, Guid("88A05C00-F000-11CE-8350-444553540000"), InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
	public interface ShellLinkObject
	{
		[DispId(0x60020000)]
		string Path { [return: MarshalAs(UnmanagedType.BStr)] get; [param: In, MarshalAs(UnmanagedType.BStr)] set; }
	}
}
