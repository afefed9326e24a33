namespace RalvoLio.Models.Features
{
    /// <summary>
    /// Any is the first member, so it is the default value of an unset FeatureType. Torus and Width
    /// match the classes of the same names.
    /// </summary>
    public enum FeatureType
    {
        //System.Any fills in a wildcard spot. Any common feature acceptable
        Any,

        Circle,

        Cone,

        Cylinder,

        //DerivedLine is a line that as a curve, is not on a surface
        //A line in 3d space
        DerivedLine,

        Ellipse,

        OrientedPoint,

        Paraboloid,

        Plane,

        Sphere,

        Surface,

        //A line on a specified surface
        SurfaceLine,

        Torus,

        Width,

        HelicalGear,
        Pocket
    }
}
