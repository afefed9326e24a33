namespace RoughnessScan.Models
{
    /// <summary>The role of a boundary point of the scan (the dialog's rows and the values it edits).</summary>
    public enum BoundaryItemTypeEnum
    {
        None,
        SupportPoint,
        DirectionPoint,
        StartPoint,
        EndPoint,
        ScanLineVector,
        StartPointOffset,
        HoleDiameter
    }

    /// <summary>The surface the trace is taken on.</summary>
    public enum SurfaceTypeEnum
    {
        Plane,
        SmallHole
    }

    /// <summary>The dialog's mode: the needle roughness sensor (BMT) or the CWS sensor.</summary>
    public enum UserInterfaceModeEnum
    {
        BMT,
        CWS
    }

    /// <summary>How a CWS scan runs: a linear open scan or a path through defined points.</summary>
    public enum CWSScanModeEnum
    {
        LINEAROPENSCAN,
        DEFINEDSCAN
    }

    /// <summary>What a boundary point stands for.</summary>
    public enum PointTypeEnum
    {
        SurfacePoint,
        HoleCenter,
        CenterPoint
    }

    /// <summary>The kind of probe the scan is taken with.</summary>
    public enum ProbeType
    {
        NONE,
        BMT,
        CWS,
        laserSpot
    }

    /// <summary>The coordinate systems a point is moved between.</summary>
    public enum TransformModeEnum
    {
        MachineToPart,
        PartToMachine,
        CadToPart,
        PartToCad
    }

    /// <summary>The clearance moves around the scan; the stored AvoidanceMove value is the number.</summary>
    public enum AvoidanceMoveTypeEnum
    {
        None = 0,
        Both = 1,
        Before = 2,
        After = 3
    }

    /// <summary>The unit system of a parameter set of the lookup table.</summary>
    public enum RoughnessParameterSystemEnum
    {
        Metric,
        English
    }
}
