// Enums this library names and no file holds, written from their uses: the GD&T segment kinds and shapes
// (GDT/GeometricSegment, AnalysisProcessorHelper), size kinds (GDT/Size), the error codes of the trace log
// (Trace/TraceLogger) and the work plane of an alignment (CommonSharedUtilities.GetWorkPlane).
namespace PcDmisDispatcher.Enum
{
    public enum ToleranceCommandSegmentType
    {
        Undefined = -1,
        Circularity,
        Cylindricity,
        Flatness,
        Straightness,
        Angularity,
        Perpendicularity,
        Parallelism,
        CircularRunout,
        TotalRunout,
        Concentricity,
        Symmetry,
        Position,
        ProfileOfALine,
        ProfileOfASurface
    }

    /// <summary>The zone toggle's options in its order (written as the toggle number).</summary>
    public enum ToleranceSegmentZoneShape
    {
        Undefined = -1,
        Planar,
        Diameter,
        SphericalDiameter,
        RadialArc
    }

    public enum ToleranceSegmentFlatnessPerUnitShape
    {
        Undefined = -1,
        Rectangle,
        Square,
        Circular
    }

    public enum GeometricSizeTypeEnum
    {
        Undefined = -1,
        LocalSize,
        GlobalSize
    }

    public enum LocalSizeOptionEnum
    {
        Invalid = -1,
        CIRCULAR_ELEMENTS,
        TWO_POINT
    }

    /// <summary>The work plane toggle of an alignment, in the host's order.</summary>
    public enum WorkPlaneAxisType
    {
        PlusZ,
        PlusX,
        PlusY,
        MinusX,
        MinusY,
        MinusZ
    }
}

namespace PcDmisDispatcher.Error
{
    /// <summary>Codes of the errors the import logs (TraceLogger).</summary>
    public enum ErrorCodesEnum
    {
        ActiveProgramError = 1,
        MetilDocumentNullError,
        MetilEmptyError,
        MetilFromFileImportError,
        MetilFromGuidImportError,
        AnalysisDocumentNullError,
        AnalysisEmptyError,
        AnalysisFromFileImportError,
        AnaysisFromGuidImportError,
        ProbeListAsyncImportError,
        MoveToSafePositionError,
        GDTStandardError,
        UnmanagedFeature,
        UnmanagedSurfaceFeature,
        UnmanagedToleranceType,
        UnmanagedFeatureToSizeToleranceCombination
    }
}
