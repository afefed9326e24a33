/*
 * Opaque 43-byte block for a native C++ value; its long field only anchors storage.
 */
using System.CodeDom.Compiler;
using System.Runtime;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using NativeLayouts;

[UnsafeValueType]
[StructLayout(LayoutKind.Sequential, Size = 43)]
[NativeCppClass]
struct NativeBlock43
{
	private long storage;
}
