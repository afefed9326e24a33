/*
 * Geometry kinds a feature can have; Auto is value 0, so it is the default of an unset field.
 */
namespace BlueFire.Core.Data.Features
{
    public enum GeometryType
    {
        Auto,
        Box,
        Circle,
        Cone,
        Cylinder,
        Ellipse,
        FlangeCircle,
        FlangeSlot,
        Frame,
        EdgePoint,
        Garrolor,
        Line,
        Plane,
        Point,
        PolyLine,
        PolySurface,
        Slot,
        Sphere,
        SurfacePoint
    }
}
