/*
 * Enumerations of feature kinds and dimension kinds, each ending with a catch-all member for
 * unhandled kinds.
 */
namespace EnumTypes {
    #region Values for feature types.
    public enum FeatureTypeEnum {
        Line, Plane, Circle, Ellipse, SquareSlot, RoundSlot, NotchSlot, Polygon, Cylinder, Cone, Sphere, VectorPoint, SurfacePoint, EdgePoint, AnglePoint, CornerPoint, HighPoint,
        ScanFeat, Alignment, ConstructedFeature, Datum, Dimension, WorkPlane, Comment,
        /// <summary>
        /// Implicit value 24, one past the 24 kinds before it.
        /// </summary>
        NoManaged
    };
    #endregion

    #region Values for dimension types.
    public enum DimensionTypeEnum {
        Angle, Angularity, Circularity, CircularityRunOut, Coaxiality, Concentricicty, Cylindricity, Distance, Flatness, Location, Parallelism, Perpendicularity, Position,
        ProfileLine, ProfileSurface, Simmetry, Size, Straigthness, TotalRunOut,
        /// <summary>
        /// Implicit value 19, one past the 19 kinds before it.
        /// </summary>
        NotManaged
    };
    #endregion
}
