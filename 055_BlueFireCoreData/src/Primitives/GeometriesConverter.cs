/*
 * Maps a primitive's type name to a GeometryType through a fixed lookup table, returning Auto for
 * any name the table lacks.
 */
using BlueFire.Core.Data.Features;
using System.Collections.Generic;

namespace BlueFire.Core.Data.Primitives
{
  public static class GeometriesConverter
  {
    /// <summary>
    /// Keys use the default case-sensitive comparer; Vertex, HemPoint and StaticPoint all map to
    /// Point, while names such as Box, Mesh or Cloud are absent.
    /// </summary>
    private static readonly Dictionary<string, GeometryType> GeometriesNamesDictionary = new Dictionary<string, GeometryType>()
    {
      {"Circle", GeometryType.Circle},
      {"Cone", GeometryType.Cone},
      {"Cylinder", GeometryType.Cylinder},
      {"Ellipse", GeometryType.Ellipse},
      {"FlangeSlot", GeometryType.FlangeSlot},
      {"FlangeCircle", GeometryType.FlangeCircle},
      {"Frame", GeometryType.Frame},
      {"EdgePoint", GeometryType.EdgePoint},
      {"Garrolor", GeometryType.Garrolor},
      {"Line", GeometryType.Line},
      {"Plane", GeometryType.Plane},
      {"Vertex", GeometryType.Point},
      {"HemPoint", GeometryType.Point},
      {"PolyLine", GeometryType.PolyLine},
      {"PolySurface", GeometryType.PolySurface},
      {"Slot", GeometryType.Slot},
      {"Sphere", GeometryType.Sphere},
      {"StaticPoint", GeometryType.Point},
      {"SurfacePoint", GeometryType.SurfacePoint}
    };

    public static GeometryType GetGeometryType(string primitiveTypeName)
    {
      // A null name makes TryGetValue throw ArgumentNullException instead of yielding Auto.
      if (!GeometriesNamesDictionary.TryGetValue(primitiveTypeName, out var geometryType))
      {
        // For example, "circle" or "Box" reaches here.
        return GeometryType.Auto;
      }

      return geometryType;
    }
  }
}
