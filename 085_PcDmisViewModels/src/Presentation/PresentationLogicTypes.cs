/*
 * Declares empty structs whose only content is a fixed size. Objects owned by native code can then
 * be held and passed as typed pointers, without managed code declaring any of their fields.
 */
namespace Presentation
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// The rest of the host's native presentation-logic classes that the view models hold pointers to
    /// (declared like those in ManagedThicknessGageViewModel.cs): opaque native types of 0x48 bytes,
    /// whose fields managed code never reads. Each view model hands its pointer back to the host as a
    /// PcDmisPresentationLayerBase*, the native base they share.
    /// </summary>
    [StructLayout(LayoutKind.Sequential, Size=0x48), UnsafeValueType, NativeCppClass, CLSCompliant(false)]
    public struct PcDmisPresentationLayerBase
    {
    }

    /// <summary>
    /// Every struct here repeats these attributes. Sequential layout with Size=0x48 gives the empty
    /// struct that size, and NativeCppClass marks it as an unmanaged C++ type. UnsafeValueType has
    /// the runtime treat it as a buffer that may overrun, and CLSCompliant(false) keeps it out of
    /// the CLS-compliant surface.
    /// </summary>
    [StructLayout(LayoutKind.Sequential, Size=0x48), UnsafeValueType, NativeCppClass, CLSCompliant(false)]
    public struct IOVCWindowPresentationLogic
    {
    }

    [StructLayout(LayoutKind.Sequential, Size=0x48), UnsafeValueType, NativeCppClass, CLSCompliant(false)]
    public struct IOfflineExecutionTimePresentationLogic
    {
    }

    [StructLayout(LayoutKind.Sequential, Size=0x48), UnsafeValueType, NativeCppClass, CLSCompliant(false)]
    public struct IOfflineExecutionTimeResultPresentationLogic
    {
    }

    /// <summary>
    /// Size is a minimum, not a cap. Fields added within 0x48 bytes keep the size, while fields
    /// reaching past it would grow the struct beyond the native object's size.
    /// </summary>
    [StructLayout(LayoutKind.Sequential, Size=0x48), UnsafeValueType, NativeCppClass, CLSCompliant(false)]
    public struct IOptimizeAskForTipPresentationLogic
    {
    }

    [StructLayout(LayoutKind.Sequential, Size=0x48), UnsafeValueType, NativeCppClass, CLSCompliant(false)]
    public struct IPeekWindowPresentationLogic
    {
    }

    [StructLayout(LayoutKind.Sequential, Size=0x48), UnsafeValueType, NativeCppClass, CLSCompliant(false)]
    public struct IPortableScanningWidgetPresentationLogic
    {
    }

    [StructLayout(LayoutKind.Sequential, Size=0x48), UnsafeValueType, NativeCppClass, CLSCompliant(false)]
    public struct IPrefixSuffixPresentationLogic
    {
    }

    [StructLayout(LayoutKind.Sequential, Size=0x48), UnsafeValueType, NativeCppClass, CLSCompliant(false)]
    public struct IProgressPiePresentationLogic
    {
    }

    /// <summary>
    /// Every struct has the same declared size, so pointer arithmetic on any of these pointers
    /// steps in 0x48-byte units, the same as on a PcDmisPresentationLayerBase pointer.
    /// </summary>
    [StructLayout(LayoutKind.Sequential, Size=0x48), UnsafeValueType, NativeCppClass, CLSCompliant(false)]
    public struct IRGHSensorAngleOffsetsPresentationLogic
    {
    }

    [StructLayout(LayoutKind.Sequential, Size=0x48), UnsafeValueType, NativeCppClass, CLSCompliant(false)]
    public struct IRad2DPresentationLogic
    {
    }

    [StructLayout(LayoutKind.Sequential, Size=0x48), UnsafeValueType, NativeCppClass, CLSCompliant(false)]
    public struct IReadPointPresentationLogic
    {
    }

    [StructLayout(LayoutKind.Sequential, Size=0x48), UnsafeValueType, NativeCppClass, CLSCompliant(false)]
    public struct IReadTemperaturePresentationLogic
    {
    }

    [StructLayout(LayoutKind.Sequential, Size=0x48), UnsafeValueType, NativeCppClass, CLSCompliant(false)]
    public struct IShoppingCartPresentationLogic
    {
    }

    [StructLayout(LayoutKind.Sequential, Size=0x48), UnsafeValueType, NativeCppClass, CLSCompliant(false)]
    public struct ISimilarProbeComponentsPresentationLogic
    {
    }

    /// <summary>
    /// Creating one of these in managed code, for example with new, yields 0x48 zero bytes. No
    /// native constructor runs, so the result is not an object the host made.
    /// </summary>
    [StructLayout(LayoutKind.Sequential, Size=0x48), UnsafeValueType, NativeCppClass, CLSCompliant(false)]
    public struct ISnapshotPresentationLogic
    {
    }

    [StructLayout(LayoutKind.Sequential, Size=0x48), UnsafeValueType, NativeCppClass, CLSCompliant(false)]
    public struct ISummaryTreeViewPresentationLogic
    {
    }

    [StructLayout(LayoutKind.Sequential, Size=0x48), UnsafeValueType, NativeCppClass, CLSCompliant(false)]
    public struct ITeamcenterPasswordPresentationLogic
    {
    }

    [StructLayout(LayoutKind.Sequential, Size=0x48), UnsafeValueType, NativeCppClass, CLSCompliant(false)]
    public struct ITemperatureCompensationExecutionLayerPresentationLogic
    {
    }

    [StructLayout(LayoutKind.Sequential, Size=0x48), UnsafeValueType, NativeCppClass, CLSCompliant(false)]
    public struct ITemperatureCompensationMachineLayerPresentationLogic
    {
    }

    [StructLayout(LayoutKind.Sequential, Size=0x48), UnsafeValueType, NativeCppClass, CLSCompliant(false)]
    public struct ITemperatureCompensationOriginPresentationLogic
    {
    }

    [StructLayout(LayoutKind.Sequential, Size=0x48), UnsafeValueType, NativeCppClass, CLSCompliant(false)]
    public struct ITemperatureCompensationRoutineLayerPresentationLogic
    {
    }

    /// <summary>
    /// As a value type, copying one by value copies its 0x48 bytes and none of what the native
    /// object refers to.
    /// </summary>
    [StructLayout(LayoutKind.Sequential, Size=0x48), UnsafeValueType, NativeCppClass, CLSCompliant(false)]
    public struct IThicknessGagePresentationLogic
    {
    }
}

namespace PcDmisViewModels.NativeInterop
{
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// The native slot of 8 bytes that holds a property-changed callback's GCHandle (see
    /// Module1.RaisePropertyChanged): opaque, read only through a pointer.
    /// </summary>
    [NativeCppClass, StructLayout(LayoutKind.Sequential, Size=8)]
    public struct OpaqueBlock8D
    {
    }
}

/// <summary>
/// The same 8-byte GCHandle slot as Module1's callback functions see it (Alloc, Set, Get, Free).
/// </summary>
[System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Size=8),
 System.Runtime.CompilerServices.NativeCppClass]
public struct OpaqueBlock8A
{
}
