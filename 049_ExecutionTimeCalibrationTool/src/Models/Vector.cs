/*
 * A three-component direction (I, J, K) with length, normalization, dot and cross products, and an
 * angle-based equality test. dot and cross work on unit vectors: they normalize a copy of this
 * vector but normalize the argument in place, so the argument is left at length 1 after the call.
 * CompareTo builds on dot to decide whether two directions lie within an angle tolerance.
 */
using ExecutionTimeCalibrationTool.Models.Interfaces;
using System;

namespace ExecutionTimeCalibrationTool.Models
{
    public class Vector : IVector, ICloneable
    {
        public double I
        {
            get { return i; }
            set { i = value; }
        }
        private double i;

        public double J
        {
            get { return j; }
            set { j = value; }
        }
        private double j;

        public double K
        {
            get { return k; }
            set { k = value; }
        }
        private double k;

        public double Length
        {
            get
            {
                // Euclidean length; for example (3, 4, 0) gives sqrt(9 + 16) = 5.
                return Math.Sqrt(I * I + J * J + K * K);
            }
        }

        public Vector()
        {
            I = 0.0;
            J = 0.0;
            K = 1.0;
        } //initialize to (0.0, 0.0, 1.0)

        public Vector(double i, double j, double k)
        {
            I = i;
            J = j;
            K = k;
        }

        public Vector(Vector vec)
        {
            I = vec.I;
            J = vec.J;
            K = vec.K;
        }

        public void Normalize()
        {
            var length = Length;
            // A zero-length vector divides 0 by 0 and leaves NaN components.
            I /= length;
            J /= length;
            K /= length;
        }

        public double dot(Vector vec)
        {
            var thisVec = (Vector)this.Clone();
            thisVec.Normalize();
            vec.Normalize();

            return vec.I * thisVec.I + vec.J * thisVec.J + vec.K * thisVec.K;
        }

        public Vector cross(Vector vec)
        {
            var thisVec = (Vector)this.Clone();
            thisVec.Normalize();
            vec.Normalize();

            // Components follow the right-hand rule; for example (1, 0, 0) cross (0, 1, 0) gives
            // (0, 0, 1).
            return new Vector(
                thisVec.J * vec.K - thisVec.K * vec.J,
                thisVec.K * vec.I - thisVec.I * vec.K,
                thisVec.I * vec.J - thisVec.J * vec.I);
        }

        public object Clone()
        {
            return new Vector(i, j, k);
        }

        public int CompareTo(object obj, double angleTolerance = 0.5)
        {
            if (obj is Vector)
            {
                var vector = obj as Vector;
                //Check if two vectors' angle is less than tolerance
                var cosTol = Math.Cos(angleTolerance * Math.PI / 180.0);
                // A dot product below the cosine of the tolerance means a larger angle. The
                // default 0.5 degrees gives a cosine of about 0.99996, so only nearly parallel
                // directions count as equal, and opposite directions never do. A non-Vector
                // argument throws NotSupportedException.
                if (dot(vector) < cosTol)
                {
                    return -1;
                }
                return 0;
            }
            else
            {
                throw new NotSupportedException();
            }
        }
    }
}
