namespace PcDmisViewModels
{
    // The native halves of the partial native containers are not in the code base: each one's
    // release deletes the host's presentation-logic object with the host's C++ allocator, which
    // managed code cannot reach. They are left out as partial methods that have no implementing
    // part, so the containers' calls to them compile to nothing (the host frees its objects).
    partial class AssociateCadElementsNativeContainer { partial void ReleaseNativePointer(); }
    partial class AutoInsertMovesNativeContainer { partial void ReleaseNativePointer(); }
    partial class AutoInsertMovesOmplNativeContainer { partial void ReleaseNativePointer(); }
    partial class AutoInsertMovesOmplResultsNativeContainer { partial void ReleaseNativePointer(); }
    partial class AutoWristNativeContainer { partial void ReleaseNativePointer(); }
    partial class CrossSectionNativeContainer { partial void DeleteNativePointer(); }
    partial class DynamicInspectionNativeContainer { partial void DeleteNativePointer(); }
    partial class FileHeaderNativeContainer { partial void DeleteNativePointer(); }
    partial class IgnoreRotaryTableNativeContainer { partial void DeleteNativePointer(); }
    partial class MachineSetupNativeContainer { partial void DeleteNativePointer(); }
    partial class MovePointNativeHandle { partial void DeleteNativeObject(); }
    partial class MseSelectionModeLabelNativeHandle { partial void DeleteNativeObject(); }
    partial class NativeAddCommandsListContainer { partial void ReleaseNativePointer(); }
    partial class NativeTemperatureCompensationContainer { partial void ReleaseNative(); }
    partial class NativeThicknessGageContainer { partial void ReleaseNative(); }
    partial class OcrAdvancedAnalyzerNativeHandle { partial void DeleteNativeObject(); }
    partial class OcrWidgetNativeHandle { partial void DisposeNativePointer(); }
    partial class OfflineExecutionResultNativeHandle { partial void DisposeNativePointer(); }
    partial class OfflineExecutionTimeNativeContainer { partial void ReleaseNative(); }
    partial class OptimizeAskForTipNativeContainer { partial void ReleaseNative(); }
    partial class OvcWindowNativeContainer { partial void ReleaseNative(); }
    partial class PeekWindowNativeContainer { partial void manualDestroy(); }
    partial class PortableScanningWidgetNativeContainer { partial void manualDestroy(); }
    partial class PrefixSuffixNativeContainer { partial void manualDestroy(); }
    partial class ProgressPieNativeContainer { partial void manualDestroy(); }
    partial class Rad2DNativeContainer { partial void manualDestroy(); }
    partial class ReadPointNativeContainer { partial void manualDestroy(); }
    partial class ReadTemperatureNativeContainer { partial void ReleaseNativePointer(); }
    partial class RghSensorAngleOffsetsNativeContainer { partial void ReleaseNativePointer(); }
    partial class ShoppingCartNativeContainer { partial void ReleaseNativePointer(); }
    partial class SimilarProbeNativeHolder { partial void ReleaseUnmanagedResources(); }
    partial class SnapshotNativeHolder { partial void ReleaseUnmanagedResources(); }
    partial class SummaryTreeNativeHolder { partial void ReleaseUnmanagedResources(); }
    partial class TeamcenterPasswordNativeContainer { partial void ReleaseNativePointer(); }
    partial class TemperatureCompensationMachineLayerNativeContainer { partial void ReleaseNativePointer(); }
    partial class TemperatureCompensationOriginNativeContainer { partial void ReleaseNativePointer(); }
    partial class TemperatureCompensationRoutineLayerNativeContainer { partial void ReleaseNativePointer(); }
}
