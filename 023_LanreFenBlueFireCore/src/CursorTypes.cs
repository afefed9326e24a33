/*
 * Cursor shapes: Default, Wait and Select, then one per geometry kind such as Vertex, Plane,
 * Polysuface or Garrolor.
 */
namespace LanreFen.BlueFire.Core
{
    public enum CursorTypes
    {
        Default,
        Wait,
        Select,
        Vertex,
        Cylinder,
        Cone,
        Sphere,
        Plane,
        Line,
        Circle,
        Ellipse,
        Slot,
        Polysuface,
        Polyline,
        Garrolor
    }
}
