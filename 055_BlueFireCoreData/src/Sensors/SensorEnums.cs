using LanreFen.BlueFire.Core.Data.Measurements;

namespace BlueFire.Core.Data.Sensors.Tracker.Alrinor
{
    /// <summary>
    /// Range variant of the AT960 tracker (medium, long, extended).
    /// </summary>
    public enum AT960Range
    {
        MR,
        LR,
        XR
    }
}

namespace BlueFire.Core.Data.Sensors.WhiteLight
{
    public enum WhiteLightState
    {
    }

    public interface IWhiteLightMeasurementSettings : IMeasurementSettings
    {
    }
}

namespace BlueFire.Core.Data.Tools.WhiteLight
{
    /// <summary>
    /// How a simulated white-light camera makes its points.
    /// </summary>
    public enum WhiteLightSimulationMode
    {
        Random
    }

    public enum ProjectorType
    {
    }
}

namespace BlueFire.Core.Data.Tools.WhiteLight.Aicon
{
    /// <summary>
    /// Working distance of the scanner head, in millimetres.
    /// </summary>
    public enum AiconWorkingDistance
    {
        D450,
        D650
    }
}

namespace BlueFire.Core.Data.Tools.Tracker
{
    /// <summary>
    /// How a reflector target sits on the part: on a flat face, against an edge, or on a pin.
    /// </summary>
    public enum ToolingType
    {
        Flat,
        Edge,
        Pin
    }
}

namespace BlueFire.Core.Data.SecurityDevices
{
    public enum SecurityDeviceState
    {
    }
}

namespace BlueFire.Core.Data.Primitives
{
    /// <summary>
    /// Mode of an alignment constraint (alignments and their events name it beside the primitives).
    /// </summary>
    public enum AlignmentMode
    {
    }
}
