/*
 * Maps each primitive kind to the constraint types a feature on it may use, through the visitor
 * interface: the Visit overload that matches the primitive's type returns the allowed list. Every
 * kind except EdgePoint gets the default list of None, Thick and Thin. EdgePoint gets None, Trim
 * and Hem. The three lists are static and built once, so every call hands out the same shared
 * instance.
 */
using System.Collections.Generic;
using BlueFire.Core.Data.Primitives;

namespace BlueFire.Core.Data.Features.Constraints
{
    public class ConstraintVisitor : IPrimitiveVisitor<List<ConstraintType>>
    {
        /// <summary>
        /// Default set for surface-like and most other primitives, built once for the whole
        /// process.
        /// </summary>
        private static List<ConstraintType> _defaultConstraintTypes = new List<ConstraintType>() { ConstraintType.None, ConstraintType.Thick, ConstraintType.Thin };
        /// <summary>
        /// Edge set, which swaps Thick and Thin for Trim and Hem.
        /// </summary>
        private static List<ConstraintType> _edgeConstraintTypes = new List<ConstraintType>()    { ConstraintType.None, ConstraintType.Trim, ConstraintType.Hem };
        /// <summary>
        /// Set holding only None, offering no real constraint choice.
        /// </summary>
        private static List<ConstraintType> _emptyConstraintTypes = new List<ConstraintType>()   { ConstraintType.None };

        /// <summary>
        /// Each property returns the same static list, so any change a caller makes to a returned
        /// list is seen by every later visit and every other caller.
        /// </summary>
        public static List<ConstraintType> DefaultConstraintTypes => _defaultConstraintTypes;
        public static List<ConstraintType> EdgeConstraintTypes => _edgeConstraintTypes;
        public static List<ConstraintType> EmptyConstraintTypes => _emptyConstraintTypes;

        /// <summary>
        /// Box, like every non-edge kind below, gets None, Thick and Thin.
        /// </summary>
        public List<ConstraintType> Visit(Box box)
        {
            return DefaultConstraintTypes;
        }

        public List<ConstraintType> Visit(Boxes boxes)
        {
            return DefaultConstraintTypes;
        }

        public List<ConstraintType> Visit(CadPrimitive cadPrimitive)
        {
            return DefaultConstraintTypes;
        }

        public List<ConstraintType> Visit(Circle circle)
        {
            return DefaultConstraintTypes;
        }

        public List<ConstraintType> Visit(Cone cone)
        {
            return DefaultConstraintTypes;
        }

        public List<ConstraintType> Visit(Mesh mesh)
        {
            return DefaultConstraintTypes;
        }

        public List<ConstraintType> Visit(Cylinder cylinder)
        {
            return DefaultConstraintTypes;
        }

        public List<ConstraintType> Visit(Ellipse ellipse)
        {
            return DefaultConstraintTypes;
        }

        public List<ConstraintType> Visit(FaceReflector faceReflector)
        {
            return DefaultConstraintTypes;
        }

        public List<ConstraintType> Visit(FlangeCircle flangeCircle)
        {
            return DefaultConstraintTypes;
        }

        public List<ConstraintType> Visit(FlangeSlot flangeSlot)
        {
            return DefaultConstraintTypes;
        }

        /// <summary>
        /// Frame and its variants (snapping, attach and motion frames) each have their own
        /// overload, all returning the default set.
        /// </summary>
        public List<ConstraintType> Visit(Frame frame)
        {
            return DefaultConstraintTypes;
        }

        public List<ConstraintType> Visit(SnappingFrame frame)
        {
            return DefaultConstraintTypes;
        }

        public List<ConstraintType> Visit(AttachFrame frame)
        {
            return DefaultConstraintTypes;
        }

        public List<ConstraintType> Visit(HemPoint hemPoint)
        {
            return DefaultConstraintTypes;
        }

        public List<ConstraintType> Visit(Garrolor garrolor)
        {
            return DefaultConstraintTypes;
        }

        public List<ConstraintType> Visit(Line line)
        {
            return DefaultConstraintTypes;
        }

        public List<ConstraintType> Visit(MotionFrame frame)
        {
            return DefaultConstraintTypes;
        }

        public List<ConstraintType> Visit(Plane plane)
        {
            return DefaultConstraintTypes;
        }

        public List<ConstraintType> Visit(PolyLine polyLine)
        {
            return DefaultConstraintTypes;
        }

        public List<ConstraintType> Visit(PolySurface polySurface)
        {
            return DefaultConstraintTypes;
        }

        public List<ConstraintType> Visit(Slot slot)
        {
            return DefaultConstraintTypes;
        }

        public List<ConstraintType> Visit(Sphere sphere)
        {
            return DefaultConstraintTypes;
        }

        public List<ConstraintType> Visit(Vertex vertex)
        {
            return DefaultConstraintTypes;
        }

        public List<ConstraintType> Visit(SurfacePoint vertex)
        {
            return DefaultConstraintTypes;
        }

        public List<ConstraintType> Visit(StaticPoint vertex)
        {
            return DefaultConstraintTypes;
        }

        public List<ConstraintType> Visit(Cloud cloud)
        {
            return DefaultConstraintTypes;
        }

        public List<ConstraintType> Visit(PointGroup pointGroup)
        {
            return DefaultConstraintTypes;
        }

        public List<ConstraintType> Visit(BoundaryPoints boundaryPoints)
        {
            return DefaultConstraintTypes;
        }

        /// <summary>
        /// The only overload that differs: edge points get None, Trim and Hem instead of Thick and
        /// Thin.
        /// </summary>
        public List<ConstraintType> Visit(EdgePoint edgePoint)
        {
            return EdgeConstraintTypes;
        }
    }
}
