/*
 * Collects debug geometry to draw: transforms, points, lines, triangles and spheres are added one
 * at a time, and CleanAll removes them. Color parameters default to null, so callers may leave
 * them out.
 */
using System;
using LanreFen.BlueFire.Core.Data;
using LanreFen.BlueFire.Core.Math;
using Point = LanreFen.BlueFire.Core.Math.Point;

namespace LanreFen.BlueFire.Core.Debugging
{
    public interface IGraphicsDebugger
    {
        /// <summary>
        /// Overload with explicit flags for the point and for the X, Y and Z axes, plus a jit flag;
        /// the one-argument overload below takes none of these flags.
        /// </summary>
        void AddTransform(Transform transform, bool drawPoint, bool drawX, bool drawY, bool drawZ, bool jit);
        void AddTransform(Transform transform);
        /// <summary>
        /// With only a point given, the size is 2 and showNormal is true.
        /// </summary>
        void AddPoint(Point point, Color color = null, float size = 2f, bool showNormal = true);

        void AddLine(Point p1, Point p2, Color color = null);

        void AddTriangle(Point p1, Point p2, Point p3, Color color = null);

        void AddSphere(Point pt, double radius, Color color = null);

        void CleanAll();
    }
}
