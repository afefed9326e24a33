/*
 * Opaque 24-byte native value whose copying and destruction are handed to NativeModule.
 * CopyConstruct does nothing when the destination pointer is null, while Destruct passes any
 * pointer on.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace NativeLayouts
{
	[NativeCppClass]
	[StructLayout(LayoutKind.Sequential, Size = 24)]
	internal struct NativeBlock24
	{
		[SpecialName]
		public unsafe static void CopyConstruct(NativeBlock24* destination, NativeBlock24* source)
		{
			if (destination != null)
			{
				NativeModule.CopyConstructBlock24(destination, source);
			}
		}

		[SpecialName]
		public unsafe static void Destruct(NativeBlock24* instance)
		{
			NativeModule.DestructBlock24(instance);
		}

		private long storage;
	}
}
