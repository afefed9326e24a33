/*
 * Opaque 30-byte block for a native C++ value; its long field only anchors storage.
 */
using System.CodeDom.Compiler;
using System.Runtime;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using NativeLayouts;

[NativeCppClass]
[StructLayout(LayoutKind.Sequential, Size = 30)]
[UnsafeValueType]
struct NativeBlock30
{
	private long storage;
}
