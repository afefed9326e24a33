/*
 * Dimension kinds with None as zero and the default; numbering is implicit, so inserting a member
 * midway shifts the integer behind every later name.
 */
namespace CalypsoConverter.Models.Dimensions
{
    public enum DimensionType
    {
        None, Location, Distance2D, Distance2D_POLAR, Distance3D, Flatness, ProfileLine, ProfileSurface,  Position, Perpendicularity, Cylindricity, DistanceCartesian,  Circularity,  Straightness, Parallelism, Angularity, ProjectedAngle, AngleBetween, Coaxiality, Concentricity, CircularRunout, TotalRunout, AxialRunout, KeyIn, Symmetry, PerpendicularLength, DistanceSymmetry, DistanceCaliper, DistancePolarCaliper
    }
}
