/*
 * Feature kinds numbered implicitly from zero, with None as the default and FreeFormScan last.
 */
namespace CalypsoConverter.Models
{
    public enum FeatureType
    {
        None, Plane, Line, Line3d, Point, Circle, Cylinder, Cone, RoundSlot, RectangleSlot, Sphere, Ellipse,
        FreeFormScan
    }
}
