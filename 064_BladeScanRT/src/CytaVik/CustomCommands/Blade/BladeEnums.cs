// The blade library of the custom commands (namespace CytaVik.CustomCommands.Blade), missing from the code base:
// written from its callers in BladeScanRT. Its enums first.
namespace CytaVik.CustomCommands.Blade
{
    /// <summary>
    /// How a nose or tail end is described, in the numbering of BladeSectionData's end types (BladeNoseTailEndType).
    /// A round end is one point; the views name it Closed, Half or Spline. A partial (open) end and a square end are
    /// two points. NONE: not known yet (before a CAD cut finds the ends).
    /// </summary>
    public enum SectionTypeEnum
    {
        Closed = 0,
        Half = Closed,
        Spline = Closed,
        Partial = 1,
        Square = 2,
        NONE = 3
    }

    /// <summary>The end types as BladeSectionData keeps them (an int): 1 is a partial end.</summary>
    public enum BladeNoseTailEndType
    {
        ROUND = 0,
        PARTIAL = 1,
        SQUARE = 2
    }

    /// <summary>The axis direction on the convex side of a section, as the nominal file's fifth SECTION token gives it.</summary>
    public enum BladeConvexSideEnum
    {
        ZPLUS = 0,
        XPLUS = 1,
        XMINUS = 2,
        YPLUS = 3,
        YMINUS = 4
    }

    /// <summary>
    /// The plane a skewed section is cut in: the global frame (the nominal file's SKEWED) or the local XY plane
    /// (SKEWED_BLADE).
    /// </summary>
    public enum SkewPlaneCoordinatesEnum
    {
        NO_USE = 0,
        Global = NO_USE,
        XYPLANE = 1,
        Local = XYPLANE
    }

    /// <summary>Whether a section is scanned along a defined path (the nominal points) or as an undefined linear scan.</summary>
    public enum ScanTypeEnum
    {
        Undefined = 0,
        UNDEFINED = Undefined,
        Defined = 1,
        DEFINED = Defined
    }

    /// <summary>One flank (an open scan) or both flanks (a closed scan) of a section.</summary>
    public enum ScanSideEnum
    {
        Single,
        Both
    }

    /// <summary>Where the nose lies from the section's centre, for a cut of the CAD model.</summary>
    public enum AxisEnum
    {
        XPlus = 0,
        XMinus = 1,
        YPlus = 2,
        YMinus = 3
    }

    /// <summary>The unit of a nominal file: metric (MM) or imperial, also named English (INCH).</summary>
    public enum UnitEnum
    {
        Metric = 0,
        Imperial = 1,
        English = Imperial
    }

    /// <summary>The machine controller a blade scan runs on; the scan's kind and zones depend on it.</summary>
    public enum ControllerTypeEnum
    {
        Undefined = 0,
        LEGACY_REVO,
        LEGACY_TRIPLE_HEAD_REVO,
        LEGACY_TH_REVO_SOFTFIX,
        LEGACY_LSP_TH_REVO_SOFTFIX,
        REVO,
        REVO_SOFT_FIX,
        TH_REVO_SOFT_FIX,
        OTLVHSS,
        ZEISSOTLVHSS
    }

    /// <summary>The direction of a BladeTransform: from the part program's frame to the CAD model's, or back.</summary>
    public enum TransformDirectionEnum
    {
        FROM_LOCAL_TO_MACHINE = 0,
        ToAlignmentFrame = FROM_LOCAL_TO_MACHINE,
        FROM_MACHINE_TO_LOCAL = 1,
        ToMachineFrame = FROM_MACHINE_TO_LOCAL
    }

    /// <summary>What the host knows a blade-scan command by.</summary>
    public interface IBladeScan
    {
    }
}
