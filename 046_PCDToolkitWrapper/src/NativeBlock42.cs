/*
 * Opaque 42-byte block for a native C++ value; its long field only anchors storage.
 */
using System.CodeDom.Compiler;
using System.Runtime;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using NativeLayouts;

[UnsafeValueType]
[NativeCppClass]
[StructLayout(LayoutKind.Sequential, Size = 42)]
struct NativeBlock42
{
	private long storage;
}
