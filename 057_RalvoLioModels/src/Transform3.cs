/*
 * Represents a 3D placement as a 3×3 rotation matrix plus an offset, mapping a point p to R·p +
 * offset and a vector v to R·v. Factory methods build it from nine row- or column-major values,
 * single-axis rotations, roll-pitch-yaw angles, or an angle and an axis; the Set*Axis methods
 * rebuild the columns as an orthonormal right-handed basis. The * operator composes transforms
 * with the right operand applied first. Inverse and InverseTransform use the transpose, so they
 * depend on the matrix being orthonormal. JSON goes through the Row0–Row2 and Offset properties,
 * which copy values in and out of the internal state.
 */
using MathNet.Numerics.LinearAlgebra;
using System;

namespace RalvoLio.Models
{
    public class Transform3 : IEquatable<Transform3>
    {
        #region instance properties
        /// <summary>
        /// Its columns are the local X, Y and Z axes expressed in the global frame, since R·(1,0,0)
        /// is column 0. The basis getters and setters work on columns, while JSON reads and writes
        /// rows.
        /// </summary>
        internal Matrix<double> _rotationMatrix;

        /// <summary>
        /// Added after rotation when a point is transformed or two transforms are composed; it is
        /// where the local origin lands.
        /// </summary>
        internal Point3 _offset;
        #endregion

        #region constructors
        /// <summary>
        /// Starts as the identity rotation. RotateAboutX, RotateAboutY and RotateAboutZ overwrite
        /// only one 2×2 block, so they rely on the other cells keeping these identity values.
        /// </summary>
        public Transform3()
        {
            _offset = new Point3();

            _rotationMatrix = Matrix<double>.Build.Dense(3, 3, 0);
            _rotationMatrix[0, 0] = 1;
            _rotationMatrix[1, 1] = 1;
            _rotationMatrix[2, 2] = 1;
        }

        /// <summary>
        /// CopyTo fills a fresh matrix, so later changes to either transform's rotation do not
        /// affect the other.
        /// </summary>
        public Transform3(Transform3 transform)
        {
            _rotationMatrix = Matrix<double>.Build.Dense(3, 3);
            transform._rotationMatrix.CopyTo(_rotationMatrix);

            _offset = new Point3(transform._offset);
        }

        /// <summary>
        /// The nested initializer writes into the identity matrix that the default constructor
        /// built. It needs at least nine values, reads only the first nine, and a shorter array
        /// throws IndexOutOfRangeException. Example: {1,2,3,4,5,6,7,8,9} gives row 0 = (1,2,3) and
        /// row 1 = (4,5,6).
        /// </summary>
        public static Transform3 FromRowMajorValues(double[] rowMajorValues, Point3 offset)
        {
            return new Transform3()
            {
                _rotationMatrix =
                {
                    [0, 0] = rowMajorValues[0],
                    [0, 1] = rowMajorValues[1],
                    [0, 2] = rowMajorValues[2],
                    [1, 0] = rowMajorValues[3],
                    [1, 1] = rowMajorValues[4],
                    [1, 2] = rowMajorValues[5],
                    [2, 0] = rowMajorValues[6],
                    [2, 1] = rowMajorValues[7],
                    [2, 2] = rowMajorValues[8],
                },
                _offset = new Point3(offset)
            };
        }

        /// <summary>
        /// Reads the sequence once, in the same row-by-row order as the array overload. Supply at
        /// least nine values; anything after the ninth is not read.
        /// </summary>
        public static Transform3 FromRowMajorValues(System.Collections.Generic.IEnumerable<double> rowMajorValues, Point3 offset)
        {
            var result = new Transform3()
            {
                _offset = new Point3(offset)
            };

            // MoveNext comes before each read of Current because an enumerator starts positioned
            // before the first element.
            using (var enumerator = rowMajorValues.GetEnumerator())
            {
                enumerator.MoveNext();
                result._rotationMatrix[0, 0] = enumerator.Current;
                enumerator.MoveNext();
                result._rotationMatrix[0, 1] = enumerator.Current;
                enumerator.MoveNext();
                result._rotationMatrix[0, 2] = enumerator.Current;
                enumerator.MoveNext();

                result._rotationMatrix[1, 0] = enumerator.Current;
                enumerator.MoveNext();
                result._rotationMatrix[1, 1] = enumerator.Current;
                enumerator.MoveNext();
                result._rotationMatrix[1, 2] = enumerator.Current;
                enumerator.MoveNext();

                result._rotationMatrix[2, 0] = enumerator.Current;
                enumerator.MoveNext();
                result._rotationMatrix[2, 1] = enumerator.Current;
                enumerator.MoveNext();
                result._rotationMatrix[2, 2] = enumerator.Current;
            }

            return result;
        }

        /// <summary>
        /// Fills one column at a time: {1,2,3,4,5,6,7,8,9} gives column 0 = (1,2,3), so row 0 is
        /// (1,4,7). This is the transpose of what FromRowMajorValues builds from the same array.
        /// </summary>
        public static Transform3 FromColumnMajorValues(double[] colMajorValues, Point3 offset)
        {
            return new Transform3()
            {
                _rotationMatrix =
                {
                    [0, 0] = colMajorValues[0],
                    [1, 0] = colMajorValues[1],
                    [2, 0] = colMajorValues[2],
                    [0, 1] = colMajorValues[3],
                    [1, 1] = colMajorValues[4],
                    [2, 1] = colMajorValues[5],
                    [0, 2] = colMajorValues[6],
                    [1, 2] = colMajorValues[7],
                    [2, 2] = colMajorValues[8],
                },
                _offset = new Point3(offset)
            };
        }

        /// <summary>
        /// Uses the same column order as the array overload, read through a single enumerator;
        /// supply at least nine values.
        /// </summary>
        public static Transform3 FromColumnMajorValues(System.Collections.Generic.IEnumerable<double> columnMajorValues, Point3 offset)
        {
            var result = new Transform3()
            {
                _offset = new Point3(offset)
            };

            using (var enumerator = columnMajorValues.GetEnumerator())
            {
                enumerator.MoveNext();
                result._rotationMatrix[0, 0] = enumerator.Current;
                enumerator.MoveNext();
                result._rotationMatrix[1, 0] = enumerator.Current;
                enumerator.MoveNext();
                result._rotationMatrix[2, 0] = enumerator.Current;
                enumerator.MoveNext();

                result._rotationMatrix[0, 1] = enumerator.Current;
                enumerator.MoveNext();
                result._rotationMatrix[1, 1] = enumerator.Current;
                enumerator.MoveNext();
                result._rotationMatrix[2, 1] = enumerator.Current;
                enumerator.MoveNext();

                result._rotationMatrix[0, 2] = enumerator.Current;
                enumerator.MoveNext();
                result._rotationMatrix[1, 2] = enumerator.Current;
                enumerator.MoveNext();
                result._rotationMatrix[2, 2] = enumerator.Current;
            }

            return result;
        }
        #endregion

        #region instance properties
        /// <summary>
        /// The getter returns a new Vector3 over a copy of the row, so editing that Vector3 does
        /// not change the transform; assign the property instead. ObjectCreationHandling.Replace
        /// makes Json.NET build a fresh Vector3 and call the setter; otherwise it would populate
        /// the detached copy from the getter and the values would be lost.
        /// </summary>
        [Newtonsoft.Json.JsonRequired]
        [Newtonsoft.Json.JsonProperty(ObjectCreationHandling = Newtonsoft.Json.ObjectCreationHandling.Replace)]
        public Vector3 Row0
        {
            get { return new Vector3(_rotationMatrix.Row(0)); }
            set { _rotationMatrix.SetRow(0, value._data); }
        }

        /// <summary>
        /// Same copy-in, copy-out behaviour as Row0, applied to the second row.
        /// </summary>
        [Newtonsoft.Json.JsonRequired]
        [Newtonsoft.Json.JsonProperty(ObjectCreationHandling = Newtonsoft.Json.ObjectCreationHandling.Replace)]
        public Vector3 Row1
        {
            get { return new Vector3(_rotationMatrix.Row(1)); }
            set { _rotationMatrix.SetRow(1, value._data); }
        }

        [Newtonsoft.Json.JsonRequired]
        [Newtonsoft.Json.JsonProperty(ObjectCreationHandling = Newtonsoft.Json.ObjectCreationHandling.Replace)]
        public Vector3 Row2
        {
            get { return new Vector3(_rotationMatrix.Row(2)); }
            set { _rotationMatrix.SetRow(2, value._data); }
        }

        /// <summary>
        /// Copies in both directions, so callers never hold the internal offset object; Replace
        /// again forces the setter to run during deserialization.
        /// </summary>
        [Newtonsoft.Json.JsonRequired]
        [Newtonsoft.Json.JsonProperty(ObjectCreationHandling = Newtonsoft.Json.ObjectCreationHandling.Replace)]
        public Point3 Offset
        {
            get { return new Point3(_offset); }
            set { _offset = new Point3(value); }
        }
        #endregion instance properties

        #region basis vectors
        /// <summary>
        /// Returns a copy of column 0, the image of the local X direction; editing it does not
        /// alter the transform.
        /// </summary>
        public Vector3 GetXAxis()
        {
            return new Vector3(_rotationMatrix.Column(0).ToArray());
        }

        /// <summary>
        /// Makes value the new X axis and rebuilds Y and Z so the columns stay orthonormal and
        /// right-handed (X × Y = Z). The current Y serves as the reference direction unless the new
        /// X lies within 5 degrees of it or of its opposite. In that case the current Z is used,
        /// because removing X from a nearly parallel vector leaves a tiny remainder, or zero when
        /// exactly parallel. Example: on identity, value (0,1,0) is parallel to Y, so Z stays
        /// (0,0,1) and Y becomes Z × X = (−1,0,0).
        /// </summary>
        public void SetXAxis(Vector3 value)
        {
            Vector3 xAxis = new Vector3(value);
            xAxis.Normalize();
            Vector3 zAxis = new Vector3(_rotationMatrix.Column(2).ToArray());
            Vector3 yAxis = new Vector3(_rotationMatrix.Column(1).ToArray());
            const double degsPerRadian = 180.0 / Math.PI;
            // AngleBetween returns radians in [0, π]; converting to degrees lets both the
            // near-parallel and near-opposite cases be tested against 5.
            var angleBetween = Vector3.AngleBetween(xAxis, yAxis) * degsPerRadian;
            if (angleBetween < 5 || Math.Abs(180 - angleBetween) < 5)
            {
                // Takes Z minus its component along X, then sets Y = Z × X, which keeps X × Y = Z.
                zAxis.GramSchmidtOrthogonalize(xAxis);
                yAxis = zAxis.CrossProduct(xAxis);
            }
            else
            {
                // Usual case: takes Y minus its component along X, then sets Z = X × Y.
                yAxis.GramSchmidtOrthogonalize(xAxis);
                zAxis = xAxis.CrossProduct(yAxis);
            }
            // Orthogonalizing leaves the reduced axis shorter than one and the cross product
            // inherits that length, so all three axes are normalized before they are written.
            xAxis.Normalize();
            yAxis.Normalize();
            zAxis.Normalize();
            _rotationMatrix.SetColumn(0, xAxis._data);
            _rotationMatrix.SetColumn(1, yAxis._data);
            _rotationMatrix.SetColumn(2, zAxis._data);
        }

        public Vector3 GetYAxis()
        {
            return new Vector3(_rotationMatrix.Column(1).ToArray());
        }

        /// <summary>
        /// Same scheme with Y held fixed. The current X is the reference unless the new Y is within
        /// 5 degrees of it or its opposite; in that case Z is orthogonalized and X = Y × Z.
        /// Example: on identity, value (1,0,0) takes that branch, Z stays (0,0,1) and X becomes
        /// (0,−1,0).
        /// </summary>
        public void SetYAxis(Vector3 value)
        {
            Vector3 yAxis = new Vector3(value);
            yAxis.Normalize();
            Vector3 zAxis = new Vector3(_rotationMatrix.Column(2).ToArray());
            Vector3 xAxis = new Vector3(_rotationMatrix.Column(0).ToArray());
            const double degsPerRadian = 180.0 / Math.PI;
            var angleBetween = Vector3.AngleBetween(yAxis, xAxis) * degsPerRadian;
            if (angleBetween < 5 || Math.Abs(180 - angleBetween) < 5)
            {
                zAxis.GramSchmidtOrthogonalize(yAxis);
                xAxis = yAxis.CrossProduct(zAxis);
            }
            else
            {
                xAxis.GramSchmidtOrthogonalize(yAxis);
                zAxis = xAxis.CrossProduct(yAxis);
            }
            // Y was normalized on entry and neither branch changes it, so only X and Z need
            // normalizing here.
            xAxis.Normalize();
            zAxis.Normalize();
            _rotationMatrix.SetColumn(0, xAxis._data);
            _rotationMatrix.SetColumn(1, yAxis._data);
            _rotationMatrix.SetColumn(2, zAxis._data);
        }

        public Vector3 GetZAxis()
        {
            return new Vector3(_rotationMatrix.Column(2).ToArray());
        }

        /// <summary>
        /// Same scheme with Z held fixed, using the current Y as reference unless the new Z is
        /// within 5 degrees of it or its opposite. In that case X is orthogonalized and Y = Z × X;
        /// the other branch sets X = Y × Z, which also keeps X × Y = Z.
        /// </summary>
        public void SetZAxis(Vector3 value)
        {
            Vector3 zAxis = new Vector3(value);
            zAxis.Normalize();
            Vector3 yAxis = new Vector3(_rotationMatrix.Column(1).ToArray());
            Vector3 xAxis = new Vector3(_rotationMatrix.Column(0).ToArray());
            const double degsPerRadian = 180.0 / Math.PI;
            var angleBetween = Vector3.AngleBetween(zAxis, yAxis) * degsPerRadian;
            if (angleBetween < 5 || Math.Abs(180 - angleBetween) < 5)
            {
                xAxis.GramSchmidtOrthogonalize(zAxis);
                yAxis = zAxis.CrossProduct(xAxis);
            }
            else
            {
                yAxis.GramSchmidtOrthogonalize(zAxis);
                xAxis = yAxis.CrossProduct(zAxis);
            }
            // Z was normalized on entry and is not changed by either branch.
            xAxis.Normalize();
            yAxis.Normalize();
            _rotationMatrix.SetColumn(0, xAxis._data);
            _rotationMatrix.SetColumn(1, yAxis._data);
            _rotationMatrix.SetColumn(2, zAxis._data);
        }
        #endregion basis vectors

        #region instance methods
        // for these to be useful, the system needs to be in a right-hand based system
        // where x is to the right, y is to the top, and z is towards the viewer
        public static Transform3 RotateAboutX(double angle)
        {
            // Overwrites the Y–Z block of an identity matrix, so X stays fixed. A positive angle
            // turns Y toward Z: π/2 maps (0,1,0) to (0,0,1). The angle is in radians, as Math.Cos
            // and Math.Sin require.
            Transform3 t = new Transform3();
            double cosAngle = Math.Cos(angle);
            double sinAngle = Math.Sin(angle);
            t._rotationMatrix[1, 1] = cosAngle;
            t._rotationMatrix[1, 2] = -sinAngle;
            t._rotationMatrix[2, 1] = sinAngle;
            t._rotationMatrix[2, 2] = cosAngle;
            return t;
        }

        public static Transform3 RotateAboutY(double angle)
        {
            // A positive angle turns Z toward X, which is why the sine signs are placed opposite
            // to the X and Z cases: π/2 maps (0,0,1) to (1,0,0).
            Transform3 t = new Transform3();
            double cosAngle = Math.Cos(angle);
            double sinAngle = Math.Sin(angle);
            t._rotationMatrix[0, 0] = cosAngle;
            t._rotationMatrix[0, 2] = sinAngle;
            t._rotationMatrix[2, 0] = -sinAngle;
            t._rotationMatrix[2, 2] = cosAngle;

            return t;
        }

        public static Transform3 RotateAboutZ(double angle)
        {
            // A positive angle turns X toward Y: π/2 makes column 0 equal to (cos, sin, 0) =
            // (0,1,0).
            Transform3 t = new Transform3();
            double cosAngle = Math.Cos(angle);
            double sinAngle = Math.Sin(angle);
            t._rotationMatrix[0, 0] = cosAngle;
            t._rotationMatrix[0, 1] = -sinAngle;
            t._rotationMatrix[1, 0] = sinAngle;
            t._rotationMatrix[1, 1] = cosAngle;
            return t;
        }

        /// <summary>
        /// All angles are in radians
        /// </summary>
        public static Transform3 RollPitchYaw(double rx, double ry, double rz)
        {
            // Composition applies the right operand first, so a point is rotated about X by rx,
            // then about Y by ry, then about Z by rz, each about the fixed global axes.
            return RotateAboutZ(rz) * RotateAboutY(ry) * RotateAboutX(rx);
        }

        /// <summary>
        /// return the inverse transform
        /// </summary>
        public Transform3 Inverse()
        {
            // Uses the transpose as the inverse rotation, which is valid only while the matrix is
            // orthonormal. The inverse of p → R·p + t is q → Rᵀ·q − Rᵀ·t, so the new offset is
            // −Rᵀ·t: with R the identity and t = (1,2,3), the inverse offset is (−1,−2,−3).
            Transform3 t = new Transform3 { _rotationMatrix = _rotationMatrix.Transpose() };
            t._offset._data = -t._rotationMatrix * (_offset._data);
            return t;
        }

        /// <summary>
        /// find the vector in this local system that would project out to the global vector v
        /// </summary>
        /// <param name="v"></param>
        /// <returns></returns>
        public Vector3 InverseTransform(Vector3 v)
        {
            // TransposeThisAndMultiply computes Rᵀ·v without building the transpose. The offset is
            // ignored because vectors carry no position, and the result equals the true inverse
            // only for an orthonormal R.
            return new Vector3(_rotationMatrix.TransposeThisAndMultiply(v._data));
        }

        /// <summary>
        /// find the point in this local system that would project out to the global point p
        /// </summary>
        public Point3 InverseTransform(Point3 p)
        {
            // Removes the offset before un-rotating, the reverse order of operator *(Transform3,
            // Point3).
            return new Point3(_rotationMatrix.TransposeThisAndMultiply(p._data - _offset._data));
        }

        public void ShiftOriginAlongVector(Point3 pointInGlobalFrame, Vector3 vectorInGlobalFrame)
        {
            // Moves the origin along the given direction by the projection of (point − origin)
            // onto it and leaves the rotation unchanged. With a unit vector the origin lands on
            // the point of the line through the old origin that is closest to the given point:
            // origin (0,0,0), point (3,4,5) and vector (0,0,1) give origin (0,0,5). A non-unit
            // vector scales the shift by its squared length.
            _offset += (pointInGlobalFrame - _offset) * vectorInGlobalFrame * vectorInGlobalFrame;
        }

        /// <summary>
        /// Outer matrix product matrix version of the Rodrigues rotation formula.
        /// </summary>
        /// <param name="k">The unit vector axis of rotation.</param>
        /// <param name="angle">The angle of rotation in radians.</param>
        /// <returns>The Transform3 implementation of the rotation.</returns>
        public static Transform3 RotationMatrixFromAngleAxis(/*unit*/ Vector3 k, double angle)
        {
            // Builds R = I + sinθ·K + (1 − cosθ)·K², where K is the cross-product matrix of k.
            // Example: k = (0,0,1) and θ = π/2 give K² = diag(−1,−1,0), and R equals
            // RotateAboutZ(π/2). A k longer than one scales the K terms, and R is then no longer a
            // rotation.
            Matrix<double> iennet = Matrix<double>.Build.DenseIdentity(3);
            double sinAngle = Math.Sin(angle);
            double cosAngle = Math.Cos(angle);
            Matrix<double> crossProduct = CrossProductMatrix(k);
            var mat = iennet + sinAngle * crossProduct + (1.0 - cosAngle) * (crossProduct * crossProduct);
            return Transform3.FromRowMajorValues(mat.ToRowMajorArray(), new Point3());
        }

        /// <summary>
        /// Find the rotation of a system that would align a vector before it to a vector after it's rotation.
        /// </summary>
        /// <param name="initialVector">The vector that needs to be aligned</param>
        /// <param name="finalVector">The vector that it would be aligned with</param>
        /// <returns>The Transform3 implementation of the rotation.</returns>
        public static Transform3 RotationMatrixBetweenVectors(Vector3 initialVector, Vector3 finalVector)
        {
            // The axis is the normalized cross product, so the two inputs must not be parallel or
            // opposite. final becomes the unit part of finalVector that is perpendicular to
            // initialVector. atan2 of finalVector's coordinates in the (initial, final) basis
            // gives the angle, which lies in [0, π] because the first coordinate is never
            // negative. Example: (1,0,0) to (0,1,0) gives axis (0,0,1) and angle π/2. The inputs
            // are copied, not modified.
            Vector3 rotationAxis = initialVector.CrossProduct(finalVector).Normalize();
            Vector3 initial = new Vector3(initialVector);
            Vector3 final = new Vector3(finalVector);
            initial.Normalize();
            final.GramSchmidtOrthogonalize(initial);
            final.Normalize();
            double angle = Math.Atan2(finalVector * final, finalVector * initial);
            return RotationMatrixFromAngleAxis(rotationAxis, angle);
        }

        public static Transform3 RotateAboutLine(Vector3 lineVector, Point3 pointOnLine, double angle)
        {
            // A rotation about a line through c is p → R·(p − c) + c, so the offset is c − R·c.
            // Example: axis (0,0,1) through (1,0,0) with angle π gives R·c = (−1,0,0) and offset
            // (2,0,0), and c maps to itself. lineVector must be a unit vector, as
            // RotationMatrixFromAngleAxis requires.
            Transform3 result = RotationMatrixFromAngleAxis(lineVector, angle);
            Vector3 pointOffset = new Vector3(pointOnLine);
            // result * pointOffset picks the Vector3 overload, which gives R·c with no offset
            // added.
            result.Offset = new Point3(-(result * pointOffset) + pointOffset);
            return result;
        }

        public static Matrix<double> CrossProductMatrix(Vector3 v)
        {
            // Skew-symmetric K such that K·w = v × w for any w; for example, v = (0,0,1) and w =
            // (1,0,0) give (0,1,0).
            double[,] values =
                {
                { 0.0, -v[2], v[1] },
                { v[2], 0.0, -v[0] },
                { -v[1], v[0], 0.0 }
            };
            return Matrix<double>.Build.DenseOfArray(values);
        }
        #endregion instance methods

        public static Transform3 operator *(Transform3 left, Transform3 right)
        {
            // Composes so that (left * right) * p equals left * (right * p): the rotation is L·R
            // and the offset is L·t_right + t_left. The nested initializer assigns _data on the
            // Point3 that the default constructor made.
            return new Transform3()
            {
                _rotationMatrix = left._rotationMatrix * right._rotationMatrix,
                _offset = { _data = ((left._rotationMatrix * right._offset._data) + left._offset._data) }
            };
        }

        public static Vector3 operator *(Transform3 t, Vector3 v)
        {
            // Rotation only; the offset is not applied to directions.
            return new Vector3(t._rotationMatrix * v._data);
        }

        public static Point3 operator *(Transform3 t, Point3 p)
        {
            // Full mapping R·p + offset.
            return new Point3((t._rotationMatrix * p._data) + t._offset._data);
        }

        #region iequatable
        public override int GetHashCode()
        {
            // unchecked lets the multiply by 397 wrap on overflow instead of throwing in a checked
            // build. The hash combines the matrix's and offset's own hash codes, so it follows
            // their exact equality, not the tolerance overload.
            unchecked
            {
                return ((_rotationMatrix != null ? _rotationMatrix.GetHashCode() : 0) * 397)
                     ^ (_offset != null ? _offset.GetHashCode() : 0);
            }
        }

        public override bool Equals(object obj)
        {
            if (obj == null)
                return false;
            if (ReferenceEquals(this, obj))
                return true;
            // Requires an exact runtime type match, so an instance of a derived type never equals
            // a plain Transform3.
            if (obj.GetType() != GetType())
                return false;
            return Equals((Transform3)obj);
        }

        public bool Equals(object obj, double tolerance)
        {
            // A Transform3 matches when the offset is equal under Point3's tolerance overload and
            // each row matches per component within tolerance under Vector3.Equals(object,
            // double). Null and any type without a case fall through to false.
            switch (obj)
            {
                case Quaternion _:
                    throw new NotImplementedException("Quat to mat not implemented yet");
                case Transform3 other:
                    return Offset.Equals(other.Offset, tolerance)
                        && Row0.Equals(other.Row0, tolerance)
                        && Row1.Equals(other.Row1, tolerance)
                        && Row2.Equals(other.Row2, tolerance);
                case AngleAxis angleAxis:
                    return Equals(new Quaternion(angleAxis), tolerance);
            }

            return false;
        }
        public bool Equals(Transform3 other)
        {
            if (other == null)
                return false;
            if (ReferenceEquals(this, other))
                return true;

            // Compares exactly through the matrix's and offset's own Equals, with no tolerance, so
            // values that differ only by rounding are unequal; use Equals(object, double) for
            // computed transforms.
            return object.Equals(this._rotationMatrix, other._rotationMatrix)
                && object.Equals(this._offset, other._offset);
        }
        #endregion
    }
}
