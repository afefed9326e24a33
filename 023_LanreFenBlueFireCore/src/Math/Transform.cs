using System;
using System.Collections.Generic;
using System.Linq;
using MessagePack;
using Newtonsoft.Json;
using ProtoBuf;

namespace LanreFen.BlueFire.Core.Math
{
    /// <summary>
    /// Represents a 4x4 affine transformation matrix.
    /// </summary>
    [ProtoContract]
    [Serializable]
    [JsonObject(MemberSerialization.OptIn)]
    public sealed class Transform : Voxelization.IVoxelObject
    {
        #region Static Members

        /// <summary>
        /// One instance shared by every caller; a setter or in-place method called on it changes it
        /// for all of them. The Identity property returns a fresh instance instead.
        /// </summary>
        public static Transform StaticIdentity = new Transform();

        #endregion Static Members

        /// <summary>
        /// OverwriteList makes protobuf-net replace the sixteen identity entries the field
        /// initializer has already written; appending to a prefilled array would leave more than
        /// sixteen elements.
        /// </summary>
        [ProtoMember(1, IsRequired = true, OverwriteList = true, IsPacked = true)]
        [JsonProperty]
        private readonly double[] _data = new double[16];


        #region Constructors
        
        /// <summary>
        /// Initializes a new instance of the <see cref="Transform"/> class.
        /// </summary>
        public Transform()
        {
            // Only the diagonal is set; the array starts all zero, so this is the identity with no
            // translation.
            _data[0] = 1.0;
            _data[5] = 1.0;
            _data[10] = 1.0;
            _data[15] = 1.0;
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="Transform"/> class.
        /// </summary>
        public Transform(Transform matrix)
        {
            // Only the rotation and translation entries are copied. The bottom row keeps its zero
            // initialization and 15 is forced to 1, so any bottom row in the source is dropped.
            _data[0] = matrix[0];
            _data[4] = matrix[4];
            _data[8] = matrix[8];
            _data[12] = matrix[12];
            _data[1] = matrix[1];
            _data[5] = matrix[5];
            _data[9] = matrix[9];
            _data[13] = matrix[13];
            _data[2] = matrix[2];
            _data[6] = matrix[6];
            _data[10] = matrix[10];
            _data[14] = matrix[14];
            _data[15] = 1.0;
            // Normalize rebuilds the rotation from fixed XYZ angles, so a copy is
            // re-orthonormalized and may differ slightly from the source. Translation is
            // untouched.
            Normalize();
        }


        /// <summary>
        /// Initializes a new instance of the <see cref="Transform"/> class.
        /// </summary>
        public Transform(double[] matrix)
        {
            // Reads the array in the same column-major layout as _data and needs at least 15
            // elements; entries 3, 7, 11 and 15 of the input are ignored.
            _data[0] = matrix[0];
            _data[4] = matrix[4];
            _data[8] = matrix[8];
            _data[12] = matrix[12];
            _data[1] = matrix[1];
            _data[5] = matrix[5];
            _data[9] = matrix[9];
            _data[13] = matrix[13];
            _data[2] = matrix[2];
            _data[6] = matrix[6];
            _data[10] = matrix[10];
            _data[14] = matrix[14];
            _data[15] = 1.0;
            Normalize();
        }


        /// <summary>
        /// Initializes a new instance of the <see cref="Transform"/> class.
        /// </summary>
        /// <param name="a0">First element of the matrix.</param>
        /// <param name="a1">Second element of the matrix.</param>
        /// <param name="a2">Third element of the matrix.</param>
        /// <param name="a3">Fourth element of the matrix.</param>
        /// <param name="a4">Fifth element of the matrix.</param>
        /// <param name="a5">Sixth element of the matrix.</param>
        /// <param name="a6">Seventh element of the matrix.</param>
        /// <param name="a7">Eight element of the matrix.</param>
        /// <param name="a8">Ninth element of the matrix.</param>
        /// <param name="a9">Tenth element of the matrix.</param>
        /// <param name="a10">Eleventh element of the matrix.</param>
        /// <param name="a11">Twelfth element of the matrix.</param>
        public Transform(double a0, double a1, double a2, double a3,
                        double a4, double a5, double a6, double a7,
                        double a8, double a9, double a10, double a11)
        {
            // Arguments come row by row for the top three rows (a0..a3 is row 0, with a3 as the X
            // translation) and are stored column-major. The operator * depends on this order.
            _data[0] = a0;
            _data[4] = a1;
            _data[8] = a2;
            _data[12] = a3;

            _data[1] = a4;
            _data[5] = a5;
            _data[9] = a6;
            _data[13] = a7;

            _data[2] = a8;
            _data[6] = a9;
            _data[10] = a10;
            _data[14] = a11;

            _data[15] = 1.0;
            // The rotation is rebuilt from fixed XYZ angles. A non-orthonormal or scaled 3x3 block
            // is replaced by a pure rotation, not stored as given.
            Normalize();
        }

        #region Static Member to create transforms

        /// <summary>
        /// Creates the transform from column major array.
        /// </summary>
        /// <param name="array">The array.</param>
        public static Transform CreateFromColumnMajorArray(params float[] array)
        {
            // Needs at least 16 values in column-major order, so array[q] with q = j * 4 + i lands
            // on _data[q] directly. Unlike the array constructor, the bottom row is taken from the
            // input.
            Transform xform = new Transform();
            var q = 0;
            for (int j = 0; j < 4; j++)
            {
                for (int i = 0; i < 4; i++)
                {
                    xform[i, j] = array[q++];
                }
            }

            // Normalization runs after all sixteen entries are written, so only the rotation is
            // rebuilt. The translation and bottom row keep the input values.
            xform.Normalize();
            return xform;
        }

        /// <summary>
        /// Creates the transform from column major array.
        /// </summary>
        /// <param name="array">The array.</param>
        public static Transform CreateFromColumnMajorArray(params double[] array)
        {
            Transform xform = new Transform();
            var q = 0;
            for (int j = 0; j < 4; j++)
            {
                for (int i = 0; i < 4; i++)
                {
                    xform[i, j] = array[q++];
                }
            }

            xform.Normalize();
            return xform;
        }

        /// <summary>
        /// Creates the transform from row major array.
        /// </summary>
        /// <param name="array">The array.</param>
        public static Transform CreateFromRowMajorArray(params float[] array)
        {
            Transform xform = new Transform();
            var q = 0;
            for (int j = 0; j < 4; j++)
            {
                for (int i = 0; i < 4; i++)
                {
                    // Row-major input: the first four values fill row 0, so array[4] becomes entry
                    // (1, 0) = _data[1].
                    xform[j, i] = array[q++];
                }
            }

            xform.Normalize();
            return xform;
        }

        /// <summary>
        /// Creates the transform with specifying Origin point, third axis(Z-Axis) and first axis(X-Axis). 
        /// The Origin point will be assigned to the third column (index = 3, S: translation part)
        /// The given third axis will be assigned to the Z-axis column of rotation matrix.
        /// The first axis will be assigned to the X-axis column of the rotation matrix.
        /// The Second axis is calculated by cross product  Y = Z CrossProduct X.
        /// </summary>
        /// <param name="origin"></param>
        /// <param name="nz"></param>
        /// <param name="nx"></param>
        /// <returns></returns>
        public static Transform CreateFromOriginZAxisXAxis(Point origin, NormalVector nz, NormalVector nx)
        {
            var matrix = new Transform();
            matrix[8] = nz.X;
            matrix[9] = nz.Y;
            matrix[10] = nz.Z;
            matrix[0] = nx.X;
            matrix[1] = nx.Y;
            matrix[2] = nx.Z;
            // Y = Z × X completes a right-handed frame. If nx is not perpendicular to nz, the
            // three columns are not orthogonal, and Normalize then settles the rotation from the
            // angles it reads.
            var row = nz.CrossP(nx);
            matrix[4] = row.X;
            matrix[5] = row.Y;
            matrix[6] = row.Z;
            // Normalize does not touch the translation, so setting the position afterwards keeps
            // the exact origin given.
            matrix.Normalize();
            matrix.SetPosition(origin);
            return matrix;
        }

        /// <summary>
        /// Creates the transform with specifying origin point, first axis(X-Axis), second axis(Y-Axis) and third axis(Z-Axis).
        /// </summary>
        public static Transform CreateFromOriginXAxisYAxisZAxis(Point origin, NormalVector nX, NormalVector nY,
            NormalVector nZ)
        {
            var matrix = new Transform();
            // The three axes are taken as given and then normalized through fixed XYZ angles. Axes
            // that are not mutually perpendicular lead to a rotation that need not contain all
            // three.
            matrix.SetRotation(nX, nY, nZ);
            matrix.SetPosition(origin);
            return matrix;
        }

        /// <summary>
        /// Creates the transform with specifying Origin point, third axis(Z-Axis) and second axis(Y-Axis). 
        /// The Origin point will be assigned to the third column (index = 3, S: translation part).
        /// The given third axis(Z-Axis) will be assigned to the Z-axis column of rotation matrix.
        /// The second axis(Y-Axis) will be assigned to the Y-axis column of the rotation matrix.
        /// The First axis is calculated by cross product  X = Y CrossProduct Z.
        /// </summary>
        /// <param name="origin"></param>
        /// <param name="nz"></param>
        /// <param name="ny"></param>
        /// <returns></returns>
        public static Transform CreateFromOriginZAxisYAxis(Point origin, NormalVector nz, NormalVector ny)
        {
            var matrix = new Transform();
            matrix[8] = nz.X;
            matrix[9] = nz.Y;
            matrix[10] = nz.Z;
            matrix[4] = ny.X;
            matrix[5] = ny.Y;
            matrix[6] = ny.Z;
            // X = Y × Z keeps the frame right-handed.
            var row = ny.CrossP(nz);
            matrix[0] = row.X;
            matrix[1] = row.Y;
            matrix[2] = row.Z;
            matrix.Normalize();
            matrix.SetPosition(origin);
            return matrix;
        }

        /// <summary>
        /// Creates the transform with specifying Origin point, first axis(X-Axis) and second axis(Y-Axis). 
        /// The Origin point will be assigned to the third column (index = 3, S: translation part)
        /// The given first axis(X-axis) will be assigned to  the X-axis column of rotation
        /// matrix.
        /// The second axis(Y-axis) will be assigned to the Y-axis column of the rotation matrix.
        /// The third axis(Z-axis) is calculated by cross product  Z = X CrossProduct Y.
        /// </summary>
        /// <param name="origin"></param>
        /// <param name="nx"></param>
        /// <param name="ny"></param>
        /// <returns></returns>
        public static Transform CreateFromOriginXAxisYAxis(Point origin, NormalVector nx, NormalVector ny)
        {
            return CreateFromOriginXAxisYAxis(origin.X, origin.Y, origin.Z, nx.X, nx.Y, nx.Z, ny.X, ny.Y, ny.Z);
        }

        /// <summary>
        /// Creates the transform with specifying Origin (x,y,z), first axis(X-Axis) and second axis(Y-Axis). 
        /// The Origin point will be assigned to the third column (index = 3, S: translation part)
        /// The given first axis(X-axis) will be assigned to  the X-axis column of rotation
        /// matrix.
        /// The second axis(Y-axis) will be assigned to the Y-axis column of the rotation matrix.
        /// The third axis(Z-axis) is calculated by cross product  Z = X CrossProduct Y.
        /// </summary>
        /// <param name="x"></param>
        /// <param name="y"></param>
        /// <param name="z"></param>
        /// <param name="nxx"></param>
        /// <param name="nxy"></param>
        /// <param name="nxz"></param>
        /// <param name="nyx"></param>
        /// <param name="nyy"></param>
        /// <param name="nyz"></param>
        /// <returns></returns>
        public static Transform CreateFromOriginXAxisYAxis(double x, double y, double z,
            double nxx, double nxy, double nxz, double nyx, double nyy, double nyz)
        {
            var matrix = new Transform();
            matrix[0] = nxx;
            matrix[1] = nxy;
            matrix[2] = nxz;
            matrix[4] = nyx;
            matrix[5] = nyy;
            matrix[6] = nyz;
            // Z = X × Y keeps the frame right-handed; the position is set after Normalize so it
            // stays exact.
            var row = NormalVector.CrossP(nxx, nxy, nxz, nyx, nyy, nyz);
            matrix[8] = row.X;
            matrix[9] = row.Y;
            matrix[10] = row.Z;
            matrix.Normalize();
            matrix.SetPosition(x, y, z);
            return matrix;
        }

        /// <summary>
        /// Creates the transform with specifying point(Origin) and third axis(Z-Axis), then fixes the both first axis
        /// and second axis(X, Y-Axes) with an arbitry random direction that is peypendicular to the given third axis.
        /// </summary>
        /// <param name="point"></param>
        /// <param name="axisNz"></param>
        /// <returns></returns>
        public static Transform CreateFromOriginZAxisRandom(Point point, NormalVector axisNz)
        {
            var xform = new Transform();
            xform[8] = axisNz.X;
            xform[9] = axisNz.Y;
            xform[10] = axisNz.Z;

            // The perpendicular comes from NormalVector, so which of the possible directions is
            // chosen depends on that method, not on anything here.
            var axisN1 = axisNz.GetPerpendicularVector();
            xform[0] = axisN1.X;
            xform[1] = axisN1.Y;
            xform[2] = axisN1.Z;

            // Z × X1 gives the Y column, keeping X, Y, Z right-handed.
            var axisN2 = axisNz.CrossP(axisN1);
            xform[4] = axisN2.X;
            xform[5] = axisN2.Y;
            xform[6] = axisN2.Z;
            xform.Normalize();

            xform.SetPosition(point);

            return xform;
        }
        /// <summary>
        /// Creates the transform with specifying point(Origin) and second axis(Y-Axis), then fixes the both first axis
        /// and third axis(X, Z-Axes) with an arbitry random direction that is peypendicular to the given second axis.
        /// </summary>
        /// <param name="point"></param>
        /// <param name="axisNy"></param>
        /// <returns></returns>
        public static Transform CreateFromOriginYAxisRandom(Point point, NormalVector axisNy)
        {
            var xform = new Transform();
            xform[4] = axisNy.X;
            xform[5] = axisNy.Y;
            xform[6] = axisNy.Z;

            var axisN1 = axisNy.GetPerpendicularVector();
            xform[0] = axisN1.X;
            xform[1] = axisN1.Y;
            xform[2] = axisN1.Z;

            // X × Y gives Z for a right-handed frame.
            var axisN3 = axisN1.CrossP(axisNy);
            xform[8] = axisN3.X;
            xform[9] = axisN3.Y;
            xform[10] = axisN3.Z;
            xform.Normalize();

            xform.SetPosition(point);

            return xform;
        }
        /// <summary>
        /// Creates the transform with specifying point(Origin) and first axis(X-Axis), then fixes the both second axis
        /// and third axis(Y, Z-Axes) with an arbitry random direction that is peypendicular to the given first axis.
        /// </summary>
        /// <param name="point"></param>
        /// <param name="axisNx"></param>
        /// <returns></returns>
        public static Transform CreateFromOriginXAxisRandom(Point point, NormalVector axisNx)
        {
            var xform = new Transform();
            xform[0] = axisNx.X;
            xform[1] = axisNx.Y;
            xform[2] = axisNx.Z;

            var axisN1 = axisNx.GetPerpendicularVector();
            xform[4] = axisN1.X;
            xform[5] = axisN1.Y;
            xform[6] = axisN1.Z;

            // X × Y gives Z for a right-handed frame.
            var axisN3 = axisNx.CrossP(axisN1);
            xform[8] = axisN3.X;
            xform[9] = axisN3.Y;
            xform[10] = axisN3.Z;
            xform.Normalize();

            xform.SetPosition(point);

            return xform;
        }

        /// <summary>
        /// Creates a new transform by given rotation axis and angle.
        /// </summary>
        /// <param name="axis">The rotation axis.</param>
        /// <param name="angle">The rotation angle.</param>
        /// <returns></returns>
        public static Transform CreateFromAxisAngle(NormalVector axis, double angle)
        {
            Transform xform = new Transform();
            xform.SetRotationAxisAngle(axis, angle);
            return xform;
        }

        /// <summary>
        /// Creates a new Transform.
        /// </summary>
        public static Transform CreateFromFixedXyz(double rx, double ry, double rz)
        {
            Transform xform = new Transform();
            xform.SetRotationFixedXyz(rx, ry, rz);
            return xform;
        }

        /// <summary>
        /// Creates a new Transform.
        /// </summary>
        public static Transform CreateFromFixedZyx(double x, double y, double z, double rx, double ry, double rz)
        {
            Transform xform = new Transform();
            // Despite the parameter order of this factory, SetRotationFixedZyx takes (rz, ry, rx),
            // so the angles are passed in reverse.
            xform.SetRotationFixedZyx(rz, ry, rx);
            xform.SetPosition(x, y, z);
            return xform;
        }

        /// <summary>
        /// Creates a new Transform.
        /// </summary>
        public static Transform CreateFromFixedXy(double rx, double ry)
        {
            Transform xform = new Transform();
            xform.SetRotationFixedXy(rx, ry);
            return xform;
        }

        /// <summary>
        /// Creates a new Transform. Must be in RAD!
        /// </summary>
        public static Transform CreateFromEulerXyz(double rx, double ry, double rz)
        {
            Transform xform = new Transform();
            xform.SetRotationEulerXyz(rx, ry, rz);
            return xform;
        }

        /// <summary>
        /// Creates a new Transform.
        /// </summary>
        public static Transform CreateFromEulerXy(double rx, double ry)
        {
            Transform xform = new Transform();
            xform.SetRotationEulerXy(rx, ry);
            return xform;
        }

        /// <summary>
        /// Create a new Transform by rotation around Z-axis.
        /// </summary>
        /// <param name="rz">The rotation value in radian.</param>
        public static Transform CreateFromZRotation(double rz)
        {
            Transform xform = new Transform();
            xform.SetRotationZ(rz);
            return xform;
        }

        /// <summary>
        /// Creates a new Transform.
        /// </summary>
        public static Transform CreateFromFixedXyz(AngleVector rxRyRz)
        {
            Transform xform = new Transform();
            xform.SetRotationFixedXyz(rxRyRz);
            return xform;
        }
        /// <summary>
        /// Creates a new Transform from the given x, y, z
        /// </summary>
        public static Transform CreateFromPosition(double x, double y, double z)
        {
            Transform xform = new Transform();
            xform.SetPosition(x, y, z);
            return xform;
        }
        /// <summary>
        /// Creates a new Transform from the given position point.
        /// </summary>
        public static Transform CreateFromPosition(Point position)
        {
            Transform xform = new Transform();
            xform.SetPosition(position);
            return xform;
        }
        /// <summary>
        /// Creates a new Transform from the given position vector.
        /// </summary>
        public static Transform CreateFromPosition(Vector position)
        {
            Transform xform = new Transform();
            xform.SetPosition(position);
            return xform;
        }
        /// <summary>
        /// Creates a new Transform from the given rotation transform.
        /// </summary>
        public static Transform CreateFromRotation(Transform rot)
        {
            // Copies the nine rotation entries with no normalization; the translation stays zero.
            Transform xform = Transform.Identity;
            xform[0] = rot[0]; xform[4] = rot[4]; xform[8] = rot[8];
            xform[1] = rot[1]; xform[5] = rot[5]; xform[9] = rot[9];
            xform[2] = rot[2]; xform[6] = rot[6]; xform[10] = rot[10];
            return xform;
        }

        /// <summary>
        /// Creates a new Transform from the given quaternion.
        /// </summary>
        public static Transform CreateFromRotation(Quaternion q)
        {
            Transform xform = new Transform();
            xform.SetRotationQuaternion(q);
            return xform;
        }
        /// <summary>
        /// Creates a new Transform from the given rotation transform and point position.
        /// </summary>
        public static Transform CreateFromRotationTranslation(Transform rot, Vector translation)
        {
            // No normalization: the rotation entries are used as given and the translation is
            // copied exactly.
            Transform xform = Transform.Identity;
            xform[0] = rot[0]; xform[4] = rot[4]; xform[8] = rot[8];
            xform[1] = rot[1]; xform[5] = rot[5]; xform[9] = rot[9];
            xform[2] = rot[2]; xform[6] = rot[6]; xform[10] = rot[10];
            xform[12] = translation.X; xform[13] = translation.Y; xform[14] = translation.Z;
            return xform;
        }


        /// <summary>
        /// Creates the standard dh transform.
        /// </summary>
        /// <param name="alpha">The alpha.</param>
        /// <param name="a">a vector.</param>
        /// <param name="d">d vector.</param>
        /// <param name="theta">The theta rotation angle.</param>
        public static Transform CreateFromStandardDh(double alpha, double a, double d, double theta)
        {
            Transform dh = new Transform();
            return dh.SetStandardDh(alpha, a, d, theta);
        }

        /// <summary>
        /// Creates the modified dh transform.
        /// </summary>
        /// <param name="alpha">The alpha.</param>
        /// <param name="a">a vector.</param>
        /// <param name="d">d vector.</param>
        /// <param name="theta">The theta rotation angle.</param>
        public static Transform CreateFromModifiedDh(double alpha, double a, double d, double theta)
        {
            Transform dh = new Transform();
            return dh.SetModifiedDh(alpha, a, d, theta);
        }

        /// <summary>
        /// Creates a new Transform from the given xyz and Fixed XYZ rotation.
        /// Must be in RAD!
        /// </summary>
        public static Transform Create(double x, double y, double z, double rx, double ry, double rz)
        {
            Transform xform = new Transform();
            xform.SetRotationFixedXyz(rx, ry, rz);
            xform.SetPosition(x, y, z);
            return xform;
        }

        /// <summary>
        /// Creates a new Transform from the given xyz and Fixed XYZ rotation.
        /// </summary>
        public static Transform Create(Vector position, AngleVector rxRyRz)
        {
            Transform xform = new Transform();
            xform.SetRotationFixedXyz(rxRyRz);
            xform.SetPosition(position);
            return xform;
        }

        /// <summary>
        /// Creates a new Transform from the given position vector and quaternion.
        /// </summary>
        public static Transform CreateFromPointAndQuaternion(Point v, Quaternion q)
        {
            Transform xform = new Transform();
            xform.SetRotationQuaternion(q);
            xform.SetPosition(v);
            return xform;
        }

        /// <summary>
        /// Creates a new Transform from the given position vector and rotation matrix.
        /// </summary>
        public static Transform CreateFromPointAndRotation(Point v, Transform r)
        {
            // Goes through a quaternion, so the rotation of r is re-extracted rather than copied
            // entry by entry.
            return CreateFromPointAndQuaternion(v, r.GetQuaternion());
        }

        /// <summary>
        /// Creates a new Transform from the given position vector and Fixed XYZ angles.
        /// </summary>
        public static Transform CreateFromPointAndFixedXyz(Point v, AngleVector r)
        {
            Transform xform = new Transform();
            xform.SetRotationFixedXyz(r);
            xform.SetPosition(v);
            return xform;
        }

        /// <summary>
        /// Creates transform with three points. One defining the origin, second axis and XY plane.
        /// </summary>
        public static Transform CreateFromPoints(Point pt1, Point pt2, Point pt3)
        {
            Transform xform = new Transform();
            xform.SetOrigPtXAxisPtXyPlanePt(pt1, pt2, pt3);
            return xform;
        }

        /// <summary>
        /// Spherical linear interpolation between two transforms.
        /// </summary>
        /// <param name="a">First transform. Start.</param>
        /// <param name="b">Second transform. End.</param>
        /// <param name="t">Interpolation factor.</param>
        /// <returns>Interpolated transform.</returns>
        public static Transform Lerp(Transform a, Transform b, double t)
        {
            var ret = new Transform();
            // Rotation is interpolated with Slerp on the quaternions of both ends and the origin
            // linearly. t = 0 and t = 1 give the rotations of a and b as GetQuaternion sees them.
            ret.SetRotationQuaternion(Quaternion.Slerp(a.Rotation, b.Rotation, t));
            ret.SetPosition(Point.Lerp(a.Origin, b.Origin, t));
            return ret;
        }

        /// <summary>
        /// Spherical linear interpolation between two transforms with user-defined position.
        /// </summary>
        /// <param name="position">Defined position.</param>
        /// <param name="a">First transform. Start.</param>
        /// <param name="b">Second transform. End.</param>
        /// <param name="t">Interpolation factor.</param>
        /// <returns>Interpolated transform.</returns>
        public static Transform Lerp(Point position, Transform a, Transform b, double t)
        {
            var ret = new Transform();
            ret.SetRotationQuaternion(Quaternion.Slerp(a.Rotation, b.Rotation, t));
            // Only the rotation is interpolated; every result gets the same given position.
            ret.SetPosition(position);
            return ret;
        }

		
        /// <summary>
        /// Sample a polyline with a certain resolution.
        /// </summary>
        /// <param name="polylineIn">Transforms of origin and rotation of the profile.</param>
        /// <param name="maxResolution">Maximum distance along the trajectory in the radius domain.</param>
        /// <returns></returns>
        public static List<Transform> SamplePolyline(double maxResolution, List<Transform> polylineIn)
        {
            // Throws InvalidOperationException on an empty list because of First(). The input
            // transforms themselves go into the output, not copies.
            List<Transform> polylineOut = new List<Transform>();
            polylineOut.Add(polylineIn.First());
            for (int i = 1; i < polylineIn.Count; i++)
            {
                // Only the distance between origins counts. Two poses at the same point with
                // different rotations get no samples in between. The count is truncated toward
                // zero.
                int storyCount = (int)(polylineIn[i].Origin.DistanceToPoint(polylineIn[i - 1].Origin) / maxResolution);
                // Example: distance 10 with maxResolution 3 gives storyCount 3 and increment 0.25,
                // so poses are inserted at t = 0.25, 0.5 and 0.75 and no gap exceeds
                // maxResolution.
                var increment = 1.0 / (storyCount + 1);

                for (int j = 0; j < storyCount; j++)
                {
                    var localTransform = Transform.Lerp(polylineIn[i - 1], polylineIn[i], increment * (j + 1));
                    polylineOut.Add(localTransform);
                }
                // The segment end is added once here and serves as the start of the next segment,
                // so no pose is duplicated.
                polylineOut.Add(polylineIn[i]);
            }
            return polylineOut;
        }

        #endregion

        #endregion

        #region Properties

        /// <summary>
        /// An identity transformation.
        /// </summary>
        public static Transform Identity
        {
            // A new instance on every call, so callers can modify the result freely.
            get { return new Transform(); }
        }

        /// <summary>
        /// X in (x, y, z, Rx, Ry, Rz).
        /// </summary>
        public double X
        {
            get { return _data[12]; }
            set { _data[12] = value; }
        }

        /// <summary>
        /// Y in (x, y, z, Rx, Ry, Rz).
        /// </summary>
        public double Y
        {
            get { return _data[13]; }
            set { _data[13] = value; }
        }

        /// <summary>
        /// Z in (x, y, z, Rx, Ry, Rz).
        /// </summary>
        public double Z
        {
            get { return _data[14]; }
            set { _data[14] = value; }
        }

        /// <summary>
        /// Rx in (x, y, z, Rx, Ry, Rz).
        /// </summary>
        public double Rx
        {
            // Angles come from GetFixedAnglesXyz, so at gimbal lock (Ry near ±90°) Rz reads as 0
            // and the whole turn is reported in Rx.
            get { return GetFixedAnglesXyz().Alpha; }
            set
            {
                // The setters read all three angles and rewrite the whole rotation. Near gimbal
                // lock the two angles not being set may come back redistributed compared with what
                // was set earlier.
                var rot = GetFixedAnglesXyz();
                SetRotationFixedXyz(value, rot.Beta, rot.Gamma);
            }
        }

        /// <summary>
        /// Ry in (x, y, z, Rx, Ry, Rz).
        /// </summary>
        public double Ry
        {
            get { return GetFixedAnglesXyz().Beta; }
            set
            {
                var rot = GetFixedAnglesXyz();
                SetRotationFixedXyz(rot.Alpha, value, rot.Gamma);
            }
        }

        /// <summary>
        /// Rz in (x, y, z, Rx, Ry, Rz).
        /// </summary>
        public double Rz
        {
            get { return GetFixedAnglesXyz().Gamma; }
            set
            {
                var rot = GetFixedAnglesXyz();
                SetRotationFixedXyz(rot.Alpha, rot.Beta, value);
            }
        }

        /// <summary>
        /// Quaternion.
        /// </summary>
        public Quaternion Rotation
        {
            get { return GetQuaternion(); }
            set { SetRotationQuaternion(value); }
        }
        
        public Point Origin
        {
            // A new Point each time; changing it does not change the transform. Assign to Origin
            // instead.
            get { return new Point(_data[12], _data[13], _data[14]); }
            set { SetPosition(value); }
        }

        /// <summary>
        /// The x-axis of the transform.
        /// </summary>
        public NormalVector Ex
        {
            // Ex, Ey and Ez read columns 0, 1 and 2 of the rotation block, i.e. the frame axes in
            // parent coordinates.
            get { return new NormalVector(_data[0], _data[1], _data[2]); }
        }

        /// <summary>
        /// The y-axis of the transform.
        /// </summary>
        public NormalVector Ey
        {
            get { return new NormalVector(_data[4], _data[5], _data[6]); }
        }

        /// <summary>
        /// The z-axis of the transform.
        /// </summary>
        public NormalVector Ez
        {
            get { return new NormalVector(_data[8], _data[9], _data[10]); }
        }

        public int RowCount
        {
            get { return 4; }
        }

        public int ColumnCount
        {
            get { return 4; }
        }

        public bool HasNaN
        {
            // Checks all sixteen entries, including the bottom row.
            get { return _data.Any(double.IsNaN); }
        }

        public bool IsIdentity
        {
            get 
            {
                // Every entry is compared with BfMath.IsZero, so near-identity values within that
                // tolerance also count as identity; a translation of any size beyond it makes this
                // false.
                if (!BfMath.IsZero(_data[1])) return false;
                if (!BfMath.IsZero(_data[2])) return false;
                if (!BfMath.IsZero(_data[3])) return false;
                if (!BfMath.IsZero(_data[4])) return false;
                if (!BfMath.IsZero(_data[6])) return false;
                if (!BfMath.IsZero(_data[7])) return false;
                if (!BfMath.IsZero(_data[8])) return false;
                if (!BfMath.IsZero(_data[9])) return false;
                if (!BfMath.IsZero(_data[11])) return false;
                if (!BfMath.IsZero(_data[12])) return false;
                if (!BfMath.IsZero(_data[13])) return false;
                if (!BfMath.IsZero(_data[14])) return false;
                if (!BfMath.IsZero(1.0 - _data[0])) return false;
                if (!BfMath.IsZero(1.0 - _data[5])) return false;
                if (!BfMath.IsZero(1.0 - _data[10])) return false;
                if (!BfMath.IsZero(1.0 - _data[15])) return false;
                return true;
            }
        }
        
        #endregion

        #region Methods

        /// <summary>
        /// Decompose the transformation into a Quaternion and a point.
        /// </summary>
        public void Decompose(out Quaternion rotation, out Point translation)
        {
            translation = this.Origin;
            rotation = this.GetQuaternion();
        }

        /// <summary>
        /// Gets the inverse of this transform. Origin remains the same.
        /// </summary>
        public Transform Inverse()
        {
            // For a rigid transform the inverse rotation is the transpose and the inverse
            // translation is -Rᵀ·t. Example: a pure translation (1, 2, 3) inverts to (-1, -2, -3).
            // This holds only for orthonormal rotations; the shown constructors and setters mostly
            // keep them that way.
            Transform inv = TransposeRotation();
            inv[12] = (-inv[0] * _data[12]) - (inv[4] * _data[13]) - (inv[8] * _data[14]);
            inv[13] = (-inv[1] * _data[12]) - (inv[5] * _data[13]) - (inv[9] * _data[14]);
            inv[14] = (-inv[2] * _data[12]) - (inv[6] * _data[13]) - (inv[10] * _data[14]);
            return inv;
        }

        /// <summary>
        /// Returns only the transposed 3x3 block with zero translation. It is not a full inverse.
        /// </summary>
        public Transform TransposeRotation()
        {
            Transform temp = new Transform();
            for (int j = 0; j < 3; j++)
            {
                for (int i = 0; i < 3; i++)
                {
                    temp[i, j] = this[j, i];
                }
            }
            return temp;
            
        }

        /// <summary>
        /// Rotates a transformation by given transform.
        /// </summary>
        public Transform Rotate(Transform byThis)
        {
            // byThis is applied on the left, so it rotates about the parent axes; restoring the
            // origin makes it a turn in place rather than about the parent origin.
            Point origin = this.Origin;
            var xform = byThis * this;
            xform.SetPosition(origin);
            return xform;
        }

        /// <summary>
        /// Rotates a transformation by given angles.
        /// </summary>
        public Transform Rotate(double rx, double ry, double rz)
        {
            Point origin = this.Origin;
            // Fixed XYZ angles, applied in the parent frame, with the origin kept fixed.
            Transform xform = Transform.CreateFromFixedXyz(rx, ry, rz) * this;
            xform.SetPosition(origin);
            return xform;
        }

        /// <summary>
        /// Rotates a transformation by given euler angles by Vector.
        /// </summary>
        public Transform Rotate(Vector abc)
        {
            // The vector components are used as Rx, Ry and Rz in radians.
            return Rotate(abc.X, abc.Y, abc.Z);
        }

        /// <summary>
        /// Rotates the x-axis of this transformation.
        /// </summary>
        public Transform RotateX(double rx)
        {
            Point fixedPos = Origin;
            Transform xform = Transform.CreateFromFixedXyz(rx, 0, 0) * this;
            xform.SetPosition(fixedPos);
            return xform;
        }

        /// <summary>
        /// Rotates the y-axis of this transformation.
        /// </summary>
        public Transform RotateY(double ry)
        {
            Point fixedPos = Origin;
            Transform xform = Transform.CreateFromFixedXyz(0, ry, 0) * this;
            xform.SetPosition(fixedPos);
            return xform;
        }

        /// <summary>
        /// Rotates the z-axis of this transformation.
        /// </summary>
        public Transform RotateZ(double rz)
        {
            Point fixedPos = Origin;
            Transform xform = Transform.CreateFromFixedXyz(0, 0, rz) * this;
            xform.SetPosition(fixedPos);
            return xform;
        }

        /// <summary>
        /// Post-rotates this transformation in place by given angles.
        /// </summary>
        public Transform PostRotateThis(double rx, double ry, double rz)
        {
            // this * rot applies the rotation about the frame's own axes. Only the nine rotation
            // entries are copied back, so this instance's origin stays as it was.
            Point origin = Origin;
            var xform = this * Transform.CreateFromFixedXyz(rx, ry, rz);
            xform.SetPosition(origin);
            SetRotation(xform);
            return this;
        }

        /// <summary>
        /// Swings this frame about point by rotations given in this frame's own axes, so both the
        /// orientation and the position move.
        /// </summary>
        public Transform Orbit(double rx, double ry, double rz, Point point)
        {
            // Multiplying a Vector applies only the rotation part, so this expresses the offset
            // from point to the origin in local coordinates.
            Vector dirToOrigin = (Inverse()) * (Origin - point);
            Transform rot = Transform.CreateFromEulerXyz(rx, ry, rz);
            // The rotated local offset is mapped back to parent axes and added to point to give
            // the new origin.
            Point destination = point + this * (rot * dirToOrigin);
            return PostRotate(rot).SetPosition(destination);
        }

        public Transform Orbit(Transform rotation, Transform orbitCenter)
        {
            // Conjugating rotation by orbitCenter rotates this about orbitCenter's origin, with
            // the rotation axes expressed in orbitCenter's frame.
            return orbitCenter * rotation * orbitCenter.Inverse() * this;
        }

        /// <summary>
        /// byThis is applied on the right, so it rotates about this frame's own axes, and the
        /// origin is kept.
        /// </summary>
        public Transform PostRotate(Transform byThis)
        {
            Point origin = Origin;
            var xform = this * byThis;
            xform.SetPosition(origin);
            return xform;
        }

        public Transform PostRotate(double rx, double ry, double rz)
        {
            Point origin = Origin;
            var xform = this * Transform.CreateFromFixedXyz(rx, ry, rz);
            xform.SetPosition(origin);
            return xform;
        }

        public Transform PostRotate(Vector abc)
        {
            return PostRotate(abc.X, abc.Y, abc.Z);
        }

        public Transform PostRotateX(double rx)
        {
            Point origin = Origin;
            var xform = this * Transform.CreateFromFixedXyz(rx, 0, 0);
            xform.SetPosition(origin);
            return xform;
        }

        public Transform PostRotateY(double ry)
        {
            Point origin = Origin;
            var xform = this * Transform.CreateFromFixedXyz(0, ry, 0);
            xform.SetPosition(origin);
            return xform;
        }

        public Transform PostRotateZ(double rz)
        {
            Point origin = Origin;
            var xform = this * Transform.CreateFromFixedXyz(0, 0, rz);
            xform.SetPosition(origin);
            return xform;
        }

        /// <summary>
        /// Translates a transformation globally, i.e. increases the coordinates by given amounts.
        /// </summary>
        public Transform TranslateGlobally(double x, double y, double z)
        {
            // Pre-multiplying adds (x, y, z) in parent axes directly to the origin; the rotation
            // is unchanged.
            return Transform.CreateFromPosition(x, y, z) * this;
        }

        /// <summary>
        /// Translates a transformation globally, i.e. increases the coordinates by given translation.
        /// </summary>
        public Transform TranslateGlobally(Vector translation)
        {
            return Transform.CreateFromPosition(translation) * this;
        }

        public Transform TranslateGlobally(Point translation)
        {
            return Transform.CreateFromPosition(translation) * this;
        }

        /// <summary>
        /// Translates a transformation locally, i.e. increases the coordinates by given amounts.
        /// </summary>
        public Transform TranslateLocally(double x, double y, double z)
        {
            // Post-multiplying moves along this frame's own axes: the origin shifts by R·(x, y,
            // z).
            return this * Transform.CreateFromPosition(x, y, z);
        }

        /// <summary>
        /// Translates a transformation locally, i.e. increases the coordinates by given translation.
        /// </summary>
        public Transform TranslateLocally(Vector translation)
        {
            return this * Transform.CreateFromPosition(translation);
        }

        public Transform TranslateLocally(Point translation)
        {
            return this * Transform.CreateFromPosition(translation);
        }

        public Transform TranslateByDirection(NormalVector extensionDirection, double distance)
        {
            // Moves along a direction given in parent axes, scaled by distance; the rotation goes
            // through a quaternion round trip.
            return Transform.CreateFromPointAndQuaternion(this.Origin + distance * extensionDirection, this.Rotation);
        }

        /// <summary>
        /// Mutates and returns this, so calls can be chained; the rotation is untouched.
        /// </summary>
        public Transform SetPosition(double x, double y, double z)
        {
            _data[12] = x;
            _data[13] = y;
            _data[14] = z;
            return this;
        }

        public Transform SetPosition(Vector vec)
        {
            _data[12] = vec.X;
            _data[13] = vec.Y;
            _data[14] = vec.Z;
            return this;
        }

        public Transform SetPosition(Point vec)
        {
            _data[12] = vec.X;
            _data[13] = vec.Y;
            _data[14] = vec.Z;
            return this;
        }

        public Transform Offset(double x, double y, double z)
        {
            // Adds to the current position in parent axes, the same effect as TranslateGlobally,
            // but in place.
            _data[12] += x;
            _data[13] += y;
            _data[14] += z;
            return this;
        }

        public Transform Offset(Vector vec)
        {
            _data[12] += vec.X;
            _data[13] += vec.Y;
            _data[14] += vec.Z;
            return this;
        }

        public Transform SetRotation(Transform rot)
        {
            // Copies only the rotation block, without normalization; translation and bottom row
            // stay as they are.
            _data[0] = rot[0]; _data[4] = rot[4]; _data[8] = rot[8];
            _data[1] = rot[1]; _data[5] = rot[5]; _data[9] = rot[9];
            _data[2] = rot[2]; _data[6] = rot[6]; _data[10] = rot[10];
            return this;
        }

        public Transform SetRotation(NormalVector ex, NormalVector ey, NormalVector ez)
        {
            _data[0] = ex.X; _data[1] = ex.Y; _data[2] = ex.Z;
            _data[4] = ey.X; _data[5] = ey.Y; _data[6] = ey.Z;
            _data[8] = ez.X; _data[9] = ez.Y; _data[10] = ez.Z;
            // Normalize keeps the rotation orthonormal even when the axes given are not exact.
            return Normalize();
        }

        public Transform SetRotationAxisAngle(NormalVector axis, double theta)
        {
            var s = BfMath.Sin(theta);
            var c = BfMath.Cos(theta);
            var omc = 1 - c;

            // Rodrigues rotation formula for a counter-clockwise angle about axis. The axis must
            // have unit length; otherwise the result is not a pure rotation. No normalization
            // follows.
            _data[0] = axis.X * axis.X * omc + c;
            _data[4] = axis.X * axis.Y * omc - axis.Z * s;
            _data[8] = axis.X * axis.Z * omc + axis.Y * s;

            _data[1] = axis.X * axis.Y * omc + axis.Z * s;
            _data[5] = axis.Y * axis.Y * omc + c;
            _data[9] = axis.Y * axis.Z * omc - axis.X * s;

            _data[2] = axis.X * axis.Z * omc - axis.Y * s;
            _data[6] = axis.Y * axis.Z * omc + axis.X * s;
            _data[10] = axis.Z * axis.Z * omc + c;

            return this;
        }

        public Transform SetRotationAxisAngle(double x, double y, double z)
        {
            // Rotation-vector form: the direction is the axis and the length is the angle in
            // radians. Example: (0, 0, π/2) turns 90° about Z.
            double theta = BfMath.Sqrt(x * x + y * y + z * z);
            return SetRotationAxisAngle(new NormalVector(x, y, z, theta), theta);
        }
        /// <summary>
        /// Fixed (extrinsic) X, then Y, then Z: R = Rz(rz) · Ry(ry) · Rx(rx), angles in radians.
        /// Translation is not touched.
        /// </summary>
        public Transform SetRotationFixedXyz(double rx, double ry, double rz)
        {
            // Z rotation.
            double sz = BfMath.Sin(rz);
            double cz = BfMath.Cos(rz);

            // Y rotation.
            double sy = BfMath.Sin(ry);
            double cy = BfMath.Cos(ry);

            // X rotation.
            double sx = BfMath.Sin(rx);
            double cx = BfMath.Cos(rx);

            _data[0] = cz * cy;
            _data[4] = cz * sy * sx - sz * cx;
            _data[8] = cz * sy * cx + sz * sx;

            _data[1] = sz * cy;
            _data[5] = sz * sy * sx + cz * cx;
            _data[9] = sz * sy * cx - cz * sx;

            // Entry (2, 0) = -sin(ry) alone; GetFixedAnglesXyz recovers ry from it, so ry comes
            // back limited to [-π/2, π/2].
            _data[2] = -sy;
            _data[6] = cy * sx;
            _data[10] = cy * cx;
            return this;
        }
        public Transform SetRotationFixedXyz(AngleVector rot)
        {
            return SetRotationFixedXyz(rot.Alpha, rot.Beta, rot.Gamma);
        }

        /// <summary>
        /// R = Ry(ry) · Rx(rx); same as SetRotationFixedXyz with rz = 0.
        /// </summary>
        public Transform SetRotationFixedXy(double rx, double ry)
        {
            // Y rotation.
            double sy = BfMath.Sin(ry);
            double cy = BfMath.Cos(ry);

            // X rotation.
            double sx = BfMath.Sin(rx);
            double cx = BfMath.Cos(rx);

            _data[0] = cy;
            _data[4] = sy * sx;
            _data[8] = sy * cx;

            _data[1] = 0;
            _data[5] = cx;
            _data[9] = -sx;

            _data[2] = -sy;
            _data[6] = cy * sx;
            _data[10] = cy * cx;
            return this;
        }

        /// <summary>
        /// Sets only the rotation around the z axis by given angle.
        /// </summary>
        /// <param name="rz">The angle in radian.</param>
        public Transform SetRotationZ(double rz)
        {
            // Z rotation.
            double cz = BfMath.Cos(rz);
            double sz = BfMath.Sin(rz);
            // Overwrites the whole rotation with a pure Z turn; earlier X and Y rotations are
            // discarded.
            _data[0] = cz; _data[4] = -sz; _data[8] = 0;
            _data[1] = sz; _data[5] = cz; _data[9] = 0;
            _data[2] = 0; _data[6] = 0; _data[10] = 1;
            return this;
        }

        /// <summary>
        /// Parameters come in (rz, ry, rx) order. Result R = Rx(rx) · Ry(ry) · Rz(rz), which equals
        /// intrinsic Euler XYZ; the Euler setters rely on this.
        /// </summary>
        public Transform SetRotationFixedZyx(double rz, double ry, double rx)
        {
            // Z rotation.
            double sz = BfMath.Sin(rz);
            double cz = BfMath.Cos(rz);

            // Y rotation.
            double sy = BfMath.Sin(ry);
            double cy = BfMath.Cos(ry);

            // X rotation.
            double sx = BfMath.Sin(rx);
            double cx = BfMath.Cos(rx);

            _data[0] = cy * cz;
            _data[4] = -cy * sz;
            _data[8] = sy;

            _data[1] = sx * sy * cz + cx * sz;
            _data[5] = -sx * sy * sz + cx * cz;
            _data[9] = -sx * cy;

            _data[2] = -cx * sy * cz + sx * sz;
            _data[6] = cx * sy * sz + sx * cz;
            _data[10] = cx * cy;

            return this;
        }

        public Transform SetRotationFixedZyx(AngleVector rot)
        {
            return SetRotationFixedZyx(rot.Alpha, rot.Beta, rot.Gamma);
        }

        /// <summary>
        /// R = Rx(rx) · Ry(ry).
        /// </summary>
        public Transform SetRotationFixedYx(double ry, double rx)
        {
            // Y rotation.
            double sy = BfMath.Sin(ry);
            double cy = BfMath.Cos(ry);

            // X rotation.
            double sx = BfMath.Sin(rx);
            double cx = BfMath.Cos(rx);

            _data[0] = cy;
            _data[4] = 0;
            _data[8] = sy;

            _data[1] = sx * sy;
            _data[5] = cx;
            _data[9] = -sx * cy;

            _data[2] = -cx * sy;
            _data[6] = sx;
            _data[10] = cx * cy;

            return this;
        }

        /// <summary>
        /// R = Ry(ry) · Rz(rz).
        /// </summary>
        public Transform SetRotationFixedZy(double rz, double ry)
        {
            // Y rotation.
            double sy = BfMath.Sin(ry);
            double cy = BfMath.Cos(ry);

            // Z rotation.
            double sz = BfMath.Sin(rz);
            double cz = BfMath.Cos(rz);

            _data[0] = cy * cz;
            _data[4] = -cy * sz;
            _data[8] = sy;

            _data[1] = sz;
            _data[5] = cz;
            _data[9] = 0;

            _data[2] = -sy * cz;
            _data[6] = sy * sz;
            _data[10] = cy;

            return this;
        }

        public Transform SetRotationEulerXyz(double rx, double ry, double rz)
        {
            // Intrinsic X-Y-Z equals extrinsic Z-Y-X with the same angles, so the order is just
            // swapped.
            return SetRotationFixedZyx(rz, ry, rx);
        }

        public Transform SetRotationEulerXy(double rx, double ry)
        {
            return SetRotationFixedYx(ry, rx);
        }

        public Transform SetRotationEulerXyz(AngleVector euler)
        {
            // Gamma is rz, Beta ry and Alpha rx, matching the mapping GetEulerXyz writes back.
            return SetRotationFixedZyx(euler.Gamma, euler.Beta, euler.Alpha);
        }

        public Transform SetRotationEulerZyx(double rz, double ry, double rx)
        {
            // Intrinsic Z-Y-X equals extrinsic X-Y-Z with the same angles.
            return SetRotationFixedXyz(rx, ry, rz);
        }

        public Transform SetRotationEulerYx(double ry, double rx)
        {
            return SetRotationFixedXy(rx, ry);
        }

        public Transform SetRotationEulerZyx(AngleVector euler)
        {
            // Gamma becomes rx and Alpha rz for the extrinsic call.
            return SetRotationFixedXyz(euler.Gamma, euler.Beta, euler.Alpha);
        }

        /// <summary>
        /// R = Rz(rz1) · Ry(ry) · Rz(rz2).
        /// </summary>
        public Transform SetRotationEulerZyz(double rz1, double ry, double rz2)
        {
            // Z rotation.
            double sz1 = BfMath.Sin(rz1);
            double cz1 = BfMath.Cos(rz1);

            // Y rotation.
            double sy = BfMath.Sin(ry);
            double cy = BfMath.Cos(ry);

            // Z rotation.
            double sz2 = BfMath.Sin(rz2);
            double cz2 = BfMath.Cos(rz2);

            _data[0] = cz1 * cy * cz2 - sz1 * sz2;
            _data[4] = -cz1 * cy * sz2 - sz1 * cz2;
            _data[8] = cz1 * sy;

            _data[1] = sz1 * cy * cz2 + cz1 * sz2;
            _data[5] = -sz1 * cy * sz2 + cz1 * cz2;
            _data[9] = sz1 * sy;

            _data[2] = -sy * cz2;
            _data[6] = sy * sz2;
            _data[10] = cy;

            return this;
        }

        public Transform SetRotationEulerZyz(AngleVector euler)
        {
            return SetRotationEulerZyz(euler.Alpha, euler.Beta, euler.Gamma);
        }

        /// <summary>
        /// R = Rz(rz1) · Rx(rx) · Rz(rz2).
        /// </summary>
        public Transform SetRotationEulerZxz(double rz1, double rx, double rz2)
        {
            // Z rotation.
            double sz1 = BfMath.Sin(rz1);
            double cz1 = BfMath.Cos(rz1);

            // X rotation.
            double sx = BfMath.Sin(rx);
            double cx = BfMath.Cos(rx);

            // Z rotation.
            double sz2 = BfMath.Sin(rz2);
            double cz2 = BfMath.Cos(rz2);

            _data[0] = -sz1 * cx * sz2 + cz1 * cz2;
            _data[4] = -sz1 * cx * cz2 - cz1 * sz2;
            _data[8] = sz1 * sx;

            _data[1] = cz1 * cx * sz2 + sz1 * cz2;
            _data[5] = cz1 * cx * cz2 - sz1 * sz2;
            _data[9] = -cz1 * sx;

            _data[2] = sx * sz2;
            _data[6] = sx * cz2;
            _data[10] = cx;

            return this;
        }

        public Transform SetRotationEulerZxz(AngleVector euler)
        {
            return SetRotationEulerZxz(euler.Alpha, euler.Beta, euler.Gamma);
        }

        public Transform SetRotationQuaternion(Quaternion quat)
        {
            // The float literals 2.0f and 1.0f are exact in binary, so no precision is lost in the
            // double arithmetic.
            double qx2 = 2.0f * quat.X * quat.X;
            double qy2 = 2.0f * quat.Y * quat.Y;
            double qz2 = 2.0f * quat.Z * quat.Z;
            double qxy = quat.X * quat.Y;
            double qxz = quat.X * quat.Z;
            double qxw = quat.X * quat.W;
            double qyz = quat.Y * quat.Z;
            double qyw = quat.Y * quat.W;
            double qzw = quat.Z * quat.W;

            // Standard unit-quaternion formula. A quaternion that is not unit length gives a
            // scaled, non-orthogonal matrix, since nothing here normalizes it.
            _data[0] = 1.0f - qy2 - qz2;
            _data[4] = 2.0f * (qxy - qzw);
            _data[8] = 2.0f * (qxz + qyw);

            _data[1] = 2.0f * (qxy + qzw);
            _data[5] = 1.0f - qx2 - qz2;
            _data[9] = 2.0f * (qyz - qxw);

            _data[2] = 2.0f * (qxz - qyw);
            _data[6] = 2.0f * (qyz + qxw);
            _data[10] = 1.0f - qx2 - qy2;
            return this;
        }

        public Transform SetRotationQuaternion(double x, double y, double z, double w)
        {
            double qx2 = 2.0f * x * x;
            double qy2 = 2.0f * y * y;
            double qz2 = 2.0f * z * z;
            double qxy = x * y;
            double qxz = x * z;
            double qxw = x * w;
            double qyz = y * z;
            double qyw = y * w;
            double qzw = z * w;

            _data[0] = 1.0f - qy2 - qz2;
            _data[4] = 2.0f * (qxy - qzw);
            _data[8] = 2.0f * (qxz + qyw);

            _data[1] = 2.0f * (qxy + qzw);
            _data[5] = 1.0f - qx2 - qz2;
            _data[9] = 2.0f * (qyz - qxw);

            _data[2] = 2.0f * (qxz - qyw);
            _data[6] = 2.0f * (qyz + qxw);
            _data[10] = 1.0f - qx2 - qy2;
            return this;
        }

        // Modified dh is also implemented in this version.
        // http://en.wikipedia.org/wiki/Denavit%E2%80%93Hartenberg
        public Transform SetStandardDh(double alpha, double a, double d, double theta)
        {
            // Standard DH: Rz(theta) · Tz(d) · Tx(a) · Rx(alpha). This overwrites rotation and
            // translation, and angles are in radians.
            double st = BfMath.Sin(theta);
            double ct = BfMath.Cos(theta);
            double sa = BfMath.Sin(alpha);
            double ca = BfMath.Cos(alpha);

            _data[0] = ct; _data[4] = -st * ca; _data[8] = st * sa; _data[12] = a * ct;
            _data[1] = st; _data[5] = ct * ca; _data[9] = -ct * sa; _data[13] = a * st;
            _data[2] = 0; _data[6] = sa; _data[10] = ca; _data[14] = d;

            return this;
        }

        /// <summary>
        /// Initializes a new transform with modified Denavit-Hartenberg values. Rad must be used!!!
        /// </summary>
        /// <param name="alpha">Twist</param>
        /// <param name="a">Length</param>
        /// <param name="d">Link Offset</param>
        /// <param name="theta">Rotation</param>
        public Transform SetModifiedDh(double alpha, double a, double d, double theta)
        {
            // Modified DH: Rx(alpha) · Tx(a) · Rz(theta) · Tz(d). The translation is (a,
            // -sin(alpha)·d, cos(alpha)·d).
            double st = BfMath.Sin(theta);
            double ct = BfMath.Cos(theta);
            double sa = BfMath.Sin(alpha);
            double ca = BfMath.Cos(alpha);

            _data[0] = ct; _data[4] = -st; _data[8] = 0; _data[12] = a;
            _data[1] = st * ca; _data[5] = ct * ca; _data[9] = -sa; _data[13] = -sa * d;
            _data[2] = st * sa; _data[6] = ct * sa; _data[10] = ca; _data[14] = ca * d;

            return this;
        }

        public Transform Set(double x, double y, double z, double rx, double ry, double rz)
        {
            // Rotation before position; order does not matter here since neither call touches the
            // other's entries.
            SetRotationFixedXyz(rx, ry, rz);
            SetPosition(x, y, z);
            return this;
        }

        /// <summary>
        /// Sets the transform by a plane; The origPt is origin of the new transform.
        /// The xAxisPt defines the X-axis. And the xyPlanePt defines the XY plane.
        /// </summary>
        /// <param name="origPt"></param>
        /// <param name="xAxisPt"></param>
        /// <param name="xyPlanePt"></param>
        /// <returns></returns>
        public Transform SetOrigPtXAxisPtXyPlanePt(Point origPt, Point xAxisPt, Point xyPlanePt)
        {
            // ey is only a direction into the plane and need not be perpendicular to ex. The cross
            // products below derive the true Y.
            NormalVector ex = (xAxisPt - origPt).ToNormal();
            NormalVector ey = (xyPlanePt - origPt).ToNormal();
            NormalVector ez = ex.CrossP(ey);

            // ez × ex lies in the plane through the three points and is perpendicular to ex,
            // giving a right-handed frame.
            NormalVector temp = ez.CrossP(ex);

            _data[0] = ex.X; _data[1] = ex.Y; _data[2] = ex.Z;
            _data[4] = temp.X; _data[5] = temp.Y; _data[6] = temp.Z;
            _data[8] = ez.X; _data[9] = ez.Y; _data[10] = ez.Z;
            SetPosition(origPt);

            return Normalize();
        }

        public Transform Reset()
        {
            // Rotation and translation are reset; the bottom-row entries are left as they are.
            _data[0] = 1.0; _data[4] = 0.0; _data[8] = 0.0; _data[12] = 0.0;
            _data[1] = 0.0; _data[5] = 1.0; _data[9] = 0.0; _data[13] = 0.0;
            _data[2] = 0.0; _data[6] = 0.0; _data[10] = 1.0; _data[14] = 0.0;
            
            return this;
        }

        /// <summary>
        /// Returns matrix as Column Major Array.
        /// </summary>
        public float[] ColMajorArraySinglePrecision()
        {
            // Same column-major order as _data, narrowed to float.
            float[] array = new float[16];
            var q = 0;
            for (int j = 0; j < 4; j++)
            {
                for (int i = 0; i < 4; i++)
                {
                    array[q++] = (float)this[i, j];
                }
            }
            return array;
        }

        /// <summary>
        /// Returns matrix as Column Major Array.
        /// </summary>
        public double[] ColMajorArrayDoublePrecision()
        {
            double[] array = new double[16];
            var q = 0;
            for (int j = 0; j < 4; j++)
            {
                for (int i = 0; i < 4; i++)
                {
                    array[q++] = this[i, j];
                }
            }
            return array;
        }

        public float[] GetAsRowMajorArray()
        {
            float[] array = new float[16];
            var q = 0;
            for (int j = 0; j < 4; j++)
            {
                for (int i = 0; i < 4; i++)
                {
                    // Row-major order: row 0 first, so element 3 is the X translation.
                    array[q++] = (float)this[j, i];
                }
            }
            return array;
        }

        public AngleVector GetFixedAnglesXyz()
        {
            AngleVector xyz = new AngleVector();
            // The second Atan2 argument is never negative, so Beta (Ry) always lies in [-π/2,
            // π/2]. Entry (2, 0) is -sin(ry) in SetRotationFixedXyz.
            xyz.Beta = BfMath.Atan2(-_data[2], BfMath.Sqrt(_data[0] * _data[0] + _data[1] * _data[1]));

            // It is a singular case Atan2(0,0)
            if (BfMath.Abs(BfMath.Cos(xyz.Beta)) <= 1e-6)
            {
                // At gimbal lock Rz and Rx are not separable: Rz is fixed to 0 and the whole
                // remaining turn is put in Rx, with its sign depending on whether Ry is +90° or
                // -90°.
                if (xyz.Beta > 0)
                {
                    xyz.Gamma = 0.0;
                    xyz.Alpha = BfMath.Atan2(_data[4], _data[5]);
                }
                else
                {
                    xyz.Gamma = 0.0;
                    xyz.Alpha = -BfMath.Atan2(_data[4], _data[5]);
                }

            }
            else
            {
                // Regular case: Rz from column 0, Rx from row 2, each divided by cos(Ry)
                // implicitly through Atan2.
                xyz.Gamma = BfMath.Atan2(_data[1], _data[0]);
                xyz.Alpha = BfMath.Atan2(_data[6], _data[10]);
            }

            // A NaN entry anywhere gives zero angles rather than propagating NaN.
            if (!xyz.HasNaN)
                return xyz;
            else
                return AngleVector.Zero;
        }

        public AngleVector GetFixedAnglesZyx()
        {
            AngleVector zyx = new AngleVector();
            // Entry (0, 2) is sin(ry) in the Rx·Ry·Rz product, so Beta lies in [-π/2, π/2]. Alpha
            // holds rz and Gamma rx, matching SetRotationFixedZyx(Alpha, Beta, Gamma).
            zyx.Beta = BfMath.Atan2(_data[8], BfMath.Sqrt(_data[9] * _data[9] + _data[10] * _data[10]));

            // It is a singular case Atan2(0,0)
            if (BfMath.Abs(BfMath.Cos(zyx.Beta)) <= 1e-6)
            {
                if (zyx.Beta > 0)
                {
                    zyx.Alpha = 0.0;
                    zyx.Gamma = BfMath.Atan2(_data[1], _data[5]);
                }
                else
                {
                    zyx.Alpha = 0.0;
                    zyx.Gamma = -BfMath.Atan2(_data[1], _data[5]);
                }

            }
            else
            {
                zyx.Alpha = BfMath.Atan2(-_data[4], _data[0]);
                zyx.Gamma = BfMath.Atan2(-_data[9], _data[10]);
            }

            if (!zyx.HasNaN)
                return zyx;
            else
                return AngleVector.Zero;
        }

        public AngleVector GetEulerXyz()
        {
            AngleVector xyz = new AngleVector();
            // Same extraction as GetFixedAnglesZyx, but Alpha holds rx and Gamma rz, matching
            // SetRotationEulerXyz(AngleVector).
            xyz.Beta = BfMath.Atan2(_data[8], BfMath.Sqrt(_data[9] * _data[9] + _data[10] * _data[10]));

            // It is a singular case Atan2(0,0)
            if (BfMath.Abs(BfMath.Cos(xyz.Beta)) <= 1e-6)
            {
                if (xyz.Beta > 0)
                {
                    xyz.Gamma = 0.0;
                    xyz.Alpha = BfMath.Atan2(_data[1], _data[5]);
                }
                else
                {
                    xyz.Gamma = 0.0;
                    xyz.Alpha = -BfMath.Atan2(_data[1], _data[5]);
                }

            }
            else
            {
                xyz.Gamma = BfMath.Atan2(-_data[4], _data[0]);
                xyz.Alpha = BfMath.Atan2(-_data[9], _data[10]);
            }

            if (!xyz.HasNaN)
                return xyz;
            else
                return AngleVector.Zero;
        }

        public AngleVector GetEulerZyx()
        {
            AngleVector zyx = new AngleVector();
            // Same extraction as GetFixedAnglesXyz, but Alpha holds rz and Gamma rx, matching
            // SetRotationEulerZyx(AngleVector).
            zyx.Beta = BfMath.Atan2(-_data[2], BfMath.Sqrt(_data[0] * _data[0] + _data[1] * _data[1]));

            // It is a singular case Atan2(0,0)
            if (BfMath.Abs(BfMath.Cos(zyx.Beta)) <= 1e-6)
            {
                if (zyx.Beta > 0)
                {
                    zyx.Alpha = 0;
                    zyx.Gamma = BfMath.Atan2(_data[4], _data[5]);
                }
                else
                {
                    zyx.Alpha = 0;
                    zyx.Gamma = -BfMath.Atan2(_data[4], _data[5]);
                }

            }
            else
            {
                zyx.Alpha = BfMath.Atan2(_data[1], _data[0]);
                zyx.Gamma = BfMath.Atan2(_data[6], _data[10]);
            }

            if (!zyx.HasNaN)
                return zyx;
            else
                return AngleVector.Zero;
        }

        public AngleVector GetEulerZyz()
        {
            AngleVector zyz = new AngleVector();
            // The first argument is never negative, so Beta lies in [0, π]. This branch has no NaN
            // fallback, unlike the angle getters above.
            zyz.Beta = BfMath.Atan2(BfMath.Sqrt(_data[2] * _data[2] + _data[6] * _data[6]), _data[10]);

            // It is a singular case
            if (BfMath.Abs(BfMath.Sin(zyz.Beta)) <= 1e-6)
            {
                // With sin(Beta) near 0 the two Z turns collapse into one: Alpha is fixed to 0 and
                // everything goes into Gamma, with the sign chosen by Beta being 0 or π.
                zyz.Alpha = 0;
                zyz.Gamma = zyz.Beta - BfMath.Rad90 < 0.0 ?
                    BfMath.Atan2(-_data[4], _data[0]) :
                    BfMath.Atan2(_data[4], -_data[0]);
            }
            else
            {
                zyz.Alpha = BfMath.Atan2(_data[9], _data[8]);
                zyz.Gamma = BfMath.Atan2(_data[6], -_data[2]);
            }
            return zyz;
        }

        public AngleVector GetEulerZxz()
        {
            AngleVector zxz = new AngleVector();
            zxz.Beta = BfMath.Atan2(BfMath.Sqrt(_data[2] * _data[2] + _data[6] * _data[6]), _data[10]);

            // It is a singular case
            if (BfMath.Abs(BfMath.Sin(zxz.Beta)) <= 1e-6)
            {
                zxz.Alpha = 0;
                // Uses the (row, column) indexer: this[2, 2] is _data[10], the same cos(Beta) that
                // decides between the 0 and π cases.
                zxz.Gamma = this[2, 2] < 0.0 ?
                    BfMath.Atan2(-this[1, 0], this[0, 0]) :
                    BfMath.Atan2(this[1, 0], this[0, 0]);
            }
            else
            {
                zxz.Alpha = BfMath.Atan2(this[0, 2], -this[1, 2]);
                zxz.Gamma = BfMath.Atan2(this[2, 0], this[2, 1]);
            }
            return zxz;
        }

        public Quaternion GetQuaternion()
        {
            Quaternion q = new Quaternion();

            // Each of the four component magnitudes comes from the diagonal. Abs and the checks
            // below clamp small negative radicands caused by rounding.
            q.W = BfMath.Sqrt(BfMath.Abs(_data[0] + _data[5] + _data[10] + 1.0)) / 2.0f;
            if (double.IsNaN(q.W))
                q.W = 0.0;

            if ((1.0 + this[0, 0] - this[1, 1] - this[2, 2]) < 0.0)
                q.X = 0.0;
            else
                q.X = BfMath.Sqrt(1.0 + this[0, 0] - this[1, 1] - this[2, 2]) / 2.0;

            if ((1.0 + this[1, 1] - this[0, 0] - this[2, 2]) < 0.0)
                q.Y = 0.0;
            else
                q.Y = BfMath.Sqrt(1.0 + this[1, 1] - this[0, 0] - this[2, 2]) / 2.0;

            if ((1.0 + this[2, 2] - this[1, 1] - this[0, 0]) < 0.0)
                q.Z = 0.0;
            else
                q.Z = BfMath.Sqrt(1.0 + this[2, 2] - this[1, 1] - this[0, 0]) / 2.0;

            // Recompute the others from the largest component
            // [Ref1. Modern Robotics, p501].
            switch (q.MaxIndex)
            {
                // Components are recomputed by dividing by the largest one, which avoids a
                // near-zero denominator. Case 0 divides by W, 1 by X, 2 by Y, and the default by
                // Z. Example: identity gives W = 1 and X = Y = Z = 0.
                case 0:
                    q.X = (this[2, 1] - this[1, 2]) / (4.0 * q.W);
                    q.Y = (this[0, 2] - this[2, 0]) / (4.0 * q.W);
                    q.Z = (this[1, 0] - this[0, 1]) / (4.0 * q.W);
                    break;
                case 1:
                    q.W = (this[2, 1] - this[1, 2]) / (4.0 * q.X);
                    q.Y = (this[0, 1] + this[1, 0]) / (4.0 * q.X);
                    q.Z = (this[2, 0] + this[0, 2]) / (4.0 * q.X);
                    break;
                case 2:
                    q.W = (this[0, 2] - this[2, 0]) / (4.0 * q.Y);
                    q.X = (this[0, 1] + this[1, 0]) / (4.0 * q.Y);
                    q.Z = (this[1, 2] + this[2, 1]) / (4.0 * q.Y);
                    break;
                default:
                    q.W = (this[1, 0] - this[0, 1]) / (4.0 * q.Z);
                    q.X = (this[2, 0] + this[0, 2]) / (4.0 * q.Z);
                    q.Y = (this[1, 2] + this[2, 1]) / (4.0 * q.Z);
                    break;
            }

            return q;
        }

        public bool TryGetDhModified(out double a, out double alpha, out double d, out double theta)
        {
            // Atan2 on the sine and cosine entries gives theta and alpha in (-π, π], keeping
            // their signs.
            theta = BfMath.Atan2(-_data[4], _data[0]);
            alpha = BfMath.Atan2(-_data[9], _data[10]);
            a = _data[12];
            // d comes from entry 13 = -sin(alpha)·d unless that is near zero, and then from entry
            // 14 = cos(alpha)·d.
            if (!BfMath.IsZero(_data[13]))
                d = _data[13] / (-BfMath.Sin(alpha)); // if alpha == 90 we can also use _data[14] / sin(theta);
            else
                d = _data[14] / BfMath.Cos(alpha);

            // The recovered values are checked against the matrix; a matrix whose entries don't
            // match them, or with entry 8 nonzero, returns false. The out values are set either
            // way.
            if (!BfMath.Equals(_data[4], -BfMath.Sin(theta))) return false;
            if (!BfMath.Equals(_data[0], BfMath.Cos(theta))) return false;
            if (!BfMath.Equals(_data[9], -BfMath.Sin(alpha))) return false;
            if (!BfMath.Equals(_data[10], BfMath.Cos(alpha))) return false;
            return BfMath.IsZero(_data[8]);
        }

        public void GetAxisAngle(out NormalVector axis, out double angle)
        {
            // Acos gives the angle in [0, π] from the trace: trace = 1 + 2·cos(angle).
            angle = BfMath.Acos((_data[0] + _data[5] + _data[10] - 1) / 2);

            // It is a singular case (angle is zero)
            if (angle > 1.0e-06)
            {
                // The axis comes from the skew-symmetric part of the rotation, whose magnitude is
                // 2·sin(angle); NormalVector is expected to scale it to unit length.
                axis = new NormalVector(
                    _data[6] - _data[9],
                    _data[8] - _data[2],
                    _data[1] - _data[4]);
            }
            else
            {
                // At zero angle any axis works; UnitZ is returned so the result is defined.
                axis = NormalVector.UnitZ;
            }
        }

        /// <summary>
        /// Scaled axis angle representation.
        /// </summary>
        public AngleVector GetScaledAxisAngle()
        {
            var angle = BfMath.Acos((_data[0] + _data[5] + _data[10] - 1) / 2);
            if (angle > 1.0e-06)
            {
                var axis = new NormalVector(
                    _data[6] - _data[9],
                    _data[8] - _data[2],
                    _data[1] - _data[4]);
                // Axis times angle gives a rotation vector; that vector is stored in an
                // AngleVector.
                return new AngleVector(axis * angle);
            }
            else
                return AngleVector.Zero;
        }

        private Transform Normalize()
        {
            // Keeps the rotation orthonormal by round-tripping through fixed XYZ angles. Only
            // entries 0, 1, 2, 6 and 10 (4 and 5 at gimbal lock) affect the result, and any
            // scaling is lost.
            return SetRotationFixedXyz(GetFixedAnglesXyz());
		}
        #endregion

        #region Comparisons

        public override bool Equals(object obj)
        {
            Transform other = obj as Transform;
            return other != null && Equals(other);
        }

        public override int GetHashCode()
        {
            // Equality uses tolerances, so equal transforms can have slightly different entries; a
            // constant hash keeps Equals and GetHashCode consistent, and every transform falls in
            // the same hash bucket.
            return 0;
        }

        public bool Equals(Transform other)
        {
            if (other == null) return false;
            if (ReferenceEquals(this, other)) return true;

            // Compares translation entry by entry and rotation through quaternions; the bottom row
            // is not compared.
            if (!BfMath.Equals(X, other.X)) return false;
            if (!BfMath.Equals(Y, other.Y)) return false;
            if (!BfMath.Equals(Z, other.Z)) return false;

            Quaternion q1 = GetQuaternion();
            Quaternion q2 = other.GetQuaternion();
            if (!q1.Equals(q2)) return false;
            return true;
        }

        public bool Equals(Transform other, double tolerance)
        {
            if (other == null) return false;
            if (ReferenceEquals(this, other)) return true;

            if (!BfMath.Equals(X, other.X, tolerance)) return false;
            if (!BfMath.Equals(Y, other.Y, tolerance)) return false;
            if (!BfMath.Equals(Z, other.Z, tolerance)) return false;

            Quaternion q1 = GetQuaternion();
            Quaternion q2 = other.GetQuaternion();
            if (!q1.Equals(q2, tolerance)) return false;
            return true;
        }

        #endregion

        #region Clone

        /// <summary>
        /// Duplicates this instance.
        /// </summary>
        public Transform Clone()
        {
            // The copy constructor normalizes, so a clone may differ from this in the last bits of
            // its rotation.
            Transform xform = new Transform(this);
            return xform;
        }

        #endregion

        #region To String

        public string ToMatrixString()
        {
            string res = "";
            for (int i = 0; i < 4; i++)
            {
                res += "[";
                for (int j = 0; j < 4; j++)
                {
                    // Formats using the current culture with at most two decimals; this is for
                    // display, not for round-tripping.
                    res += string.Format("{0:0.##}", this[i, j]);
                    if (j != 3) res += "\t";
                }
                res += "]";
                if (i != 3) res += Environment.NewLine;
            }
            return res;
        }

        public override string ToString()
        {
            // Position, then fixed XYZ angles converted to degrees, each rounded to 4 decimals.
            return string.Format("{0}", BfMath.Round(X, 4)) +
                string.Format(", {0}", BfMath.Round(Y, 4)) +
                string.Format(", {0}", BfMath.Round(Z, 4)) +
                string.Format(", {0}", BfMath.Round(BfMath.R2D(Rx), 4)) +
                string.Format(", {0}", BfMath.Round(BfMath.R2D(Ry), 4)) +
                string.Format(", {0}", BfMath.Round(BfMath.R2D(Rz), 4));
        }

        #endregion
        
		#region StaticMembers 
        public static Transform AverageTransform(List<Transform> transforms)
        {
            // An empty list gives null. A single-element list returns that same instance, not a
            // copy.
            if (transforms.Count == 0) return null;
            if (transforms.Count == 1) return transforms[0];
            Transform xform = transforms[0];
            for (int i = 1; i < transforms.Count; i++)
            {
                // Entry-wise sum of all sixteen entries with no normalization, so the bottom-row
                // 1s add up as well.
                xform += transforms[i];
            }
            // Dividing by n restores the bottom row to 1. Example: two identities sum to 2 on the
            // diagonal, and ×0.5 gives identity. The rotation part is an entry-wise mean and is
            // not re-orthonormalized.
            return (1.0 / transforms.Count) * xform;
        }
		#endregion

        #region Operators
        /// <summary>
        /// Scales a Transform.
        /// </summary>
        public static Transform operator *(double b, Transform a)
        {
            // Scales all sixteen entries, including translation and the bottom row, and bypasses
            // Normalize because it writes through the indexer.
            Transform xform = new Transform();
            for (int j = 0; j < a.RowCount; j++)
            {
                for (int i = 0; i < a.ColumnCount; i++)
                {
                    xform[i, j] = a[i, j] * b;
                }
            }
            return xform;
        }

        public static Transform operator +(Transform a, double b)
        {
            Transform xform = new Transform();
            for (int j = 0; j < a.RowCount; j++)
            {
                for (int i = 0; i < a.ColumnCount; i++)
                {
                    // Adds b to every entry, including the bottom row and the zero entries.
                    xform[i, j] = a[i, j] + b;
                }
            }
            return xform;
        }

        public static Transform operator +(Transform a, Transform b)
        {
            Transform xform = new Transform();
            for (int j = 0; j < a.RowCount; j++)
            {
                for (int i = 0; i < a.ColumnCount; i++)
                {
                    xform[i, j] = a[i, j] + b[i, j];
                }
            }
            return xform;
        }

        /// <summary>
        /// Multiply two Transforms.
        /// </summary>
        public static Transform operator *(Transform a, Transform b)
        {
            // Locals are named a[column][row] because storage is column-major: a01 is column 0,
            // row 1.
            var a00 = a[0]; var a01 = a[1]; var a02 = a[2];
            var a10 = a[4]; var a11 = a[5]; var a12 = a[6];
            var a20 = a[8]; var a21 = a[9]; var a22 = a[10];
            var a30 = a[12]; var a31 = a[13]; var a32 = a[14];

            var b00 = b[0]; var b01 = b[1]; var b02 = b[2];
            var b10 = b[4]; var b11 = b[5]; var b12 = b[6];
            var b20 = b[8]; var b21 = b[9]; var b22 = b[10];
            var b30 = b[12]; var b31 = b[13]; var b32 = b[14];

            // The product goes through the 12-argument constructor, which normalizes. Products
            // therefore stay orthonormal but are not the exact matrix product of non-orthonormal
            // inputs. The bottom row is assumed to be (0, 0, 0, 1).
            return new Transform(
                a00 * b00 + a10 * b01 + a20 * b02,
                a00 * b10 + a10 * b11 + a20 * b12,
                a00 * b20 + a10 * b21 + a20 * b22,
                a00 * b30 + a10 * b31 + a20 * b32 + a30,
                a01 * b00 + a11 * b01 + a21 * b02,
                a01 * b10 + a11 * b11 + a21 * b12,
                a01 * b20 + a11 * b21 + a21 * b22,
                a01 * b30 + a11 * b31 + a21 * b32 + a31,
                a02 * b00 + a12 * b01 + a22 * b02,
                a02 * b10 + a12 * b11 + a22 * b12,
                a02 * b20 + a12 * b21 + a22 * b22,
                a02 * b30 + a12 * b31 + a22 * b32 + a32);
        }

        /// <summary>
        /// Multiply a transform with a vector
        /// </summary>
        public static Vector operator *(Transform a, Vector b)
        {
            // Vectors are directions, so only the rotation is applied and the translation is
            // ignored.
            return new Vector(
                b.X * a[0] + b.Y * a[4] + b.Z * a[8],
                b.X * a[1] + b.Y * a[5] + b.Z * a[9],
                b.X * a[2] + b.Y * a[6] + b.Z * a[10]);
        }

        /// <summary>
        /// Multiply a transform with a point
        /// </summary>
        public static Point operator *(Transform a, Point b)
        {
            // Points get rotation plus translation.
            return new Point(
                b.X * a[0] + b.Y * a[4] + b.Z * a[8] + a[12],
                b.X * a[1] + b.Y * a[5] + b.Z * a[9] + a[13],
                b.X * a[2] + b.Y * a[6] + b.Z * a[10] + a[14]);
        }


        /// <summary>
        /// Multiply a transform with a normal vector - Works for non-uniformly scaled transforms
        /// </summary>
        public static NormalVector operator *(Transform a, NormalVector b)
        {
            // Same arithmetic as the Vector overload: rotation only, no translation.
            return new NormalVector(
                b.X * a[0] + b.Y * a[4] + b.Z * a[8],
                b.X * a[1] + b.Y * a[5] + b.Z * a[9],
                b.X * a[2] + b.Y * a[6] + b.Z * a[10]);
        }

        public Point3F ApplyTo(Point3F b)
        {
            // Computed in single precision; large translations lose accuracy in the float casts.
            return new Point3F(
                b.X * (float)this[0] + b.Y * (float)this[4] + b.Z * (float)this[8] + (float)this[12],
                b.X * (float)this[1] + b.Y * (float)this[5] + b.Z * (float)this[9] + (float)this[13],
                b.X * (float)this[2] + b.Y * (float)this[6] + b.Z * (float)this[10] + (float)this[14]);
        }

        public System.Numerics.Vector3 ApplyTo(System.Numerics.Vector3 b)
        {
            // Treated as a direction: rotation only, no translation.
            return new System.Numerics.Vector3(
                b.X * (float)this[0] + b.Y * (float)this[4] + b.Z * (float)this[8],
                b.X * (float)this[1] + b.Y * (float)this[5] + b.Z * (float)this[9],
                b.X * (float)this[2] + b.Y * (float)this[6] + b.Z * (float)this[10]);
        }


        public double this[int row, int column]
        {
            // Column-major mapping; row and column must be 0..3 or the array access throws.
            get { return _data[(column * RowCount) + row]; }
            set { _data[(column * RowCount) + row] = value; }
        }

        public double this[int arrayIndex]
        {
            // Direct access to the column-major array; index 0..15.
            get { return _data[arrayIndex]; }
            set { _data[arrayIndex] = value; }
        }

        #endregion

        #region DataContract

        public static implicit operator Transform(LanreFen.HW.Common.TransformDTO dto)
        {
            // The DTO carries fixed XYZ angles, assumed in radians like Create.
            return Create(dto.X, dto.Y, dto.Z, dto.Rx, dto.Ry, dto.Rz);
        }

        public static implicit operator LanreFen.HW.Common.TransformDTO(Transform t)
        {

            // The angles come from GetFixedAnglesXyz, so at gimbal lock Rz is written as 0 with
            // the turn folded into Rx.
            return new LanreFen.HW.Common.TransformDTO
            {
                X = t.X,
                Y = t.Y,
                Z = t.Z,
                Rx = t.Rx,
                Ry = t.Ry,
                Rz = t.Rz
            };
        }

        #endregion
    }
}
