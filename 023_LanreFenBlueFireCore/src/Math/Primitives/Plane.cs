using System;

namespace LanreFen.BlueFire.Core.Math.Primitives
{
    /// <summary>
    ///   Class that represents a plane with a normal vector and a distance value.
    /// </summary>
    public class Plane
    {
        /// <summary>
        ///   The normal.
        /// </summary>
        public NormalVector Normal;

        /// <summary>
        ///   The d value.
        /// </summary>
        public double D;

        /// <summary>
        ///   Initializes a new instance of the <see cref="Plane" /> class.
        /// </summary>
        public Plane()
        {
            // Default plane is x = 0 (normal +X, D = 0).
            Normal = NormalVector.UnitX;
        }

        /// <summary>
        ///   Initializes a new instance of the <see cref="Plane" /> class.
        /// </summary>
        /// <param name="normal">The normal.</param>
        /// <param name="d">The d.</param>
        public Plane(NormalVector normal, double d)
        {
            Normal = normal;
            D = d;
        }

        /// <summary>
        ///   Initializes a new instance of the <see cref="Plane" /> class.
        /// </summary>
        /// <param name="normal">The normal.</param>
        /// <param name="point">The point.</param>
        public Plane(NormalVector normal, Point point)
        {
            Normal = normal;
            // Chosen so that Normal·point + D is zero for the given point, which makes Distance
            // return zero there.
            D = -Normal * point;
        }

        /// <summary>
        ///   Initializes a new instance of the <see cref="Plane" /> class.
        /// </summary>
        /// <param name="point1">The point1.</param>
        /// <param name="point2">The point2.</param>
        /// <param name="point3">The point3.</param>
        public Plane(Point point1, Point point2, Point point3)
        {
            // The normal follows the winding p1→p2→p3 by the right-hand rule. Collinear points
            // give a zero cross product, which then goes into ToNormal.
            Normal = (point2 - point1).CrossP(point3 - point1).ToNormal();
            D = -Normal * point1;
        }

        /// <summary>
        ///   The distance from the plane to the point.
        /// </summary>
        /// <param name="point">The point.</param>
        /// <returns>The distance from the plane to the point.</returns>
        public double Distance(Point point)
        {
            // Signed distance: positive on the side the normal points to, exact only while Normal
            // is unit length.
            return Normal * point + D;
        }

        /// <summary>
        ///   Converts the plane into a vector. For performance increases.
        /// </summary>
        /// <returns>The vector.</returns>
        public Vector4D ToVector()
        {
            return new Vector4D(Normal.X, Normal.Y, Normal.Z, D);
        }

        /// <summary>
        ///   Moves the plane.
        /// </summary>
        /// <param name="movementVector">The movement vector.</param>
        /// <returns>The moved plane.</returns>
        public Plane MovePlane(Vector movementVector)
        {
            // Shifting by v changes D by −n·v. For example, normal +X with D 0 moved by (3,0,0)
            // gives D −3, the plane x = 3.
            return new Plane(Normal, D - Normal * movementVector);
        }
    }
}
