/*
 * Opaque 32-byte block for a native C++ value; its long field only anchors storage.
 */
using System.CodeDom.Compiler;
using System.Runtime;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using NativeLayouts;

[NativeCppClass]
[UnsafeValueType]
[StructLayout(LayoutKind.Sequential, Size = 32)]
struct NativeBlock32
{
	private long storage;
}
