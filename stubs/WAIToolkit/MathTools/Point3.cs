// Stand-in for the toolkit SDK members 032_RalraNor uses: the scan filter, point and
// measurement types of WAIToolkit.MathTools, the CAD boundary option of CytaVik.Toolkit.Cad, and the namespaces WAI and
// WAIInterface of the toolkit that 032 imports while calling nothing in them.
namespace WAIToolkit.MathTools
{
    /// <summary>The filter a scan strategy applies to its points.</summary>
    public enum FilterTypeEnum
    {
        none = 0,
        None = none,
        NoFilter = none,
        LowPass = 1,
    }

    /// <summary>A point or vector (the toolkit's CytaVik.Toolkit.MathTools.Point3 under its WAIToolkit name).</summary>
    public partial class Point3 : CytaVik.Toolkit.MathTools.Point3
    {
    }

    /// <summary>The kind of a measurement.</summary>
    public enum MeasurementType
    {
    }
}

namespace CytaVik.Toolkit.Cad
{
    /// <summary>Which CAD boundary curves a free-form scan follows.</summary>
    public enum CADBoundaryCurveOption
    {
    }
}

namespace WAI { public static partial class NamespaceMarker { } }
namespace WAIInterface { public static partial class NamespaceMarker { } }
