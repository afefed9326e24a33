/*
 * Declares an opaque value type of 0x48 bytes that matches a native class's size but has no
 * managed fields.
 */
namespace Presentation
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [StructLayout(LayoutKind.Sequential, Size=0x48),
     NativeCppClass,
     UnsafeValueType,
     CLSCompliant(false)]
    public struct IOCRWidgetPresentationLogic
    {
    }
}
