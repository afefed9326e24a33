/*
 * Kinds of repository data for import and export: points, point clouds, DhTable, and geometric
 * features such as circles, slots, cylinders, spheres and Garrolors.
 */
namespace LanreFen.BlueFire.Core.ImportExport
{
    public enum RepositoryDataType
    {
        Points,
        PointCloud,
        DhTable,
        Circles,
        RoundSlots,
        RectangularSlots,
        EdgePoints,
        Cylinders,
        SurfacePoint,
        Spheres,
        Garrolors
    }
}
