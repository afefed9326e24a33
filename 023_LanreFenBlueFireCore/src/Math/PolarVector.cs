/*
 * Mutable cylindrical coordinates (radius r in the xy plane, azimuth phi, height z), serialized to
 * Json through their private fields. They convert to a Cartesian Vector, Point or NormalVector,
 * and to a SphericVector.
 */
using System;
using Newtonsoft.Json;

namespace LanreFen.BlueFire.Core.Math
{
    [Serializable]
    [JsonObject(MemberSerialization.OptIn)]
    public class PolarVector
    {
        [JsonProperty]
        private double _r;
        [JsonProperty]
        private double _phi;
        [JsonProperty]
        private double _z;

        public PolarVector(double r, double phi, double z)
        {
            _r = r;
            _phi = phi;
            _z = z;
        }

        public double R { get { return _r; } set { _r = value; } }
        public double Phi { get { return _phi; } set { _phi = value; } }
        public double Z { get { return _z; } set { _z = value; } }

        public Vector ToVector()
        {
            // Computes x = r cos phi and y = r sin phi and keeps z, so r 2 with phi π/2 gives
            // about (0, 2, z). ToPoint and ToNormal use the same formula with a different result
            // type.
            var x = _r * BfMath.Cos(_phi);
            var y = _r * BfMath.Sin(_phi);
            return new Vector(x, y, _z);
        }

        public Point ToPoint()
        {
            var x = _r * BfMath.Cos(_phi);
            var y = _r * BfMath.Sin(_phi);
            return new Point(x, y, _z);
        }

        public NormalVector ToNormal()
        {
            var x = _r * BfMath.Cos(_phi);
            var y = _r * BfMath.Sin(_phi);
            return new NormalVector(x, y, _z);
        }

        /// <summary>
        /// Atan2 of r and z; at z = 0 this gives ±π/2 when r is nonzero, and 0 when r is
        /// also zero.
        /// </summary>
        public SphericVector ToSphericVector()
        {
            // The result is (distance from the origin, angle from +z, azimuth), the same argument
            // order Point.ToSpheric uses.
            return new SphericVector(
                            BfMath.Sqrt(_r * _r + _z * _z),
                            BfMath.Atan2(_r, _z),
                            _phi);
        }

        /// <summary>
        /// Scales r and z but keeps phi, which is uniform scaling about the origin: r 1 and z 1
        /// with factor 2 give r 2 and z 2 at the same angle. A negative factor makes r negative
        /// rather than turning phi by π.
        /// </summary>
        public void Scale(double factor)
        {
            R *= factor;
            Z *= factor;
        }
    }
}
