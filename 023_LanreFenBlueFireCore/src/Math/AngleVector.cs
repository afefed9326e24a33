/*
 * Holds three angle components named alpha, beta and gamma as a mutable value with component-wise
 * addition, subtraction and negation. Json.NET writes only the three private fields, under their
 * field names, and the class is also marked for binary serialization.
 */
using System;
using LanreFen.BlueFire.Core.Math;
using Newtonsoft.Json;

namespace LanreFen.BlueFire.Core.Math
{
    [Serializable]
    [JsonObject(MemberSerialization.OptIn)]
    public class AngleVector
    {
        [JsonProperty]
        private double _alpha;

        [JsonProperty]
        private double _beta;

        [JsonProperty]
        private double _gamma;

        public AngleVector() { }

        /// <summary>
        /// Copies the X, Y and Z components of the vector into alpha, beta and gamma in that order.
        /// </summary>
        public AngleVector(Vector vec)
        {
            _alpha = vec.X;
            _beta = vec.Y;
            _gamma = vec.Z;
        }

        public AngleVector(double alpha, double beta, double gamma)
        {
            _alpha = alpha;
            _beta = beta;
            _gamma = gamma;
        }

        /// <summary>
        /// Builds a new instance on every read, so changing the returned object never alters a
        /// later Zero.
        /// </summary>
        public static AngleVector Zero
        {
            get { return new AngleVector(0, 0, 0); }
        }

        public double Alpha
        {
            get { return _alpha; }
            set { _alpha = value; }
        }

        public double Beta
        {
            get { return _beta; }
            set { _beta = value; }
        }

        public double Gamma
        {
            get { return _gamma; }
            set { _gamma = value; }
        }

        /// <summary>
        /// True if any one of the three components is NaN.
        /// </summary>
        public bool HasNaN
        {
            get { return Double.IsNaN(_alpha) || Double.IsNaN(_beta) || Double.IsNaN(_gamma); }
        }

        public static AngleVector operator -(AngleVector a, AngleVector b)
        {
            return new AngleVector(a._alpha - b._alpha, a._beta - b._beta, a._gamma - b._gamma);
        }

        public static AngleVector operator -(AngleVector a)
        {
            return new AngleVector(-a._alpha, -a._beta, -a._gamma);
        }

        public static AngleVector operator +(AngleVector a, AngleVector b)
        {
            return new AngleVector(a._alpha + b._alpha, a._beta + b._beta, a._gamma + b._gamma);
        }
    }
}
