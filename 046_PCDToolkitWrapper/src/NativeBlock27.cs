/*
 * Opaque 27-byte block for a native C++ value; its long field anchors storage.
 */
using System.CodeDom.Compiler;
using System.Runtime;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using NativeLayouts;

[StructLayout(LayoutKind.Sequential, Size = 27)]
[UnsafeValueType]
[NativeCppClass]
struct NativeBlock27 { long storage; }
