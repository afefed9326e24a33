/*
 * Declares the visitor over primitives: one Visit overload per primitive type, each returning
 * TResult. A primitive's Accept override calls Visit(this), and overloads are chosen by the
 * compile-time type of this, so each override reaches its own type's overload. Adding a primitive
 * type means adding an overload here, which every implementer must then provide.
 */
namespace BlueFire.Core.Data.Primitives
{
    /// <summary>
    /// One Visit per concrete primitive; Primitive.Accept dispatches to the overload of its type.
    /// </summary>
    public interface IPrimitiveVisitor<out TResult>
    {
        TResult Visit(Box box);
        TResult Visit(Boxes boxes);
        TResult Visit(CadPrimitive cadPrimitive);
        TResult Visit(Circle circle);
        TResult Visit(Cone cone);
        TResult Visit(Mesh mesh);
        TResult Visit(Cylinder cylinder);
        TResult Visit(Ellipse ellipse);
        TResult Visit(FaceReflector faceReflector);
        TResult Visit(FlangeCircle flangeCircle);
        TResult Visit(FlangeSlot flangeSlot);
        TResult Visit(Frame frame);
        TResult Visit(SnappingFrame frame);
        /// <summary>
        /// AttachFrame overrides Accept so that Visit(this) binds to this overload rather than to
        /// Visit(Frame).
        /// </summary>
        TResult Visit(AttachFrame frame);
        TResult Visit(HemPoint hemPoint);
        TResult Visit(Garrolor garrolor);
        TResult Visit(Line line);
        TResult Visit(MotionFrame frame);
        TResult Visit(Plane plane);
        TResult Visit(PolyLine polyLine);
        TResult Visit(PolySurface polySurface);
        TResult Visit(Slot slot);
        TResult Visit(Sphere sphere);
        TResult Visit(Vertex vertex);
        TResult Visit(SurfacePoint vertex);
        TResult Visit(StaticPoint vertex);
        TResult Visit(Cloud cloud);
        TResult Visit(PointGroup pointGroup);
        TResult Visit(BoundaryPoints boundaryPoints);
        TResult Visit(EdgePoint edgePoint);
    }
}
