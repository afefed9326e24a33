/*
 * Opaque 142-byte block for a native C++ value; its long field only anchors storage.
 */
using System.CodeDom.Compiler;
using System.Runtime;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using NativeLayouts;

[NativeCppClass]
[StructLayout(LayoutKind.Sequential, Size = 142)]
[UnsafeValueType]
struct NativeBlock142
{
	private long storage;
}
