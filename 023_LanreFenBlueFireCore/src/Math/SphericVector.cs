/*
 * Stores a spherical coordinate, with radius _r, angle _phi from the +Z axis and azimuth _theta in
 * the XY plane from +X, and converts it to Cartesian or cylindrical forms. ToVector, ToPoint and
 * ToNormal repeat the same formula, so any change to it must be made in all three.
 */
using System;
using Newtonsoft.Json;

namespace LanreFen.BlueFire.Core.Math
{
    [Serializable]
    [JsonObject(MemberSerialization.OptIn)]
    public class SphericVector
    {
        #region fields

        [JsonProperty]
        private double _r;

        [JsonProperty]
        private double _phi;

        [JsonProperty]
        private double _theta;

        #endregion

        #region ctors

        public SphericVector(double r, double phi, double theta)
        {
            _r = r;
            _phi = phi;
            _theta = theta;
        }

        #endregion

        #region properties

        public double R
        {
            get => _r;
            set => _r = value;
        }

        public double Phi
        {
            get => _phi;
            set => _phi = value;
        }

        public double Theta
        {
            get => _theta;
            set => _theta = value;
        }

        #endregion

        #region methods

        /// <summary>
        /// x = r·sinφ·cosθ, y = r·sinφ·sinθ and z = r·cosφ, so r = 2, φ = π/2 and θ = 0 give (2, 0,
        /// 0).
        /// </summary>
        public Vector ToVector()
        {
            var x = _r * BfMath.Sin(_phi) * BfMath.Cos(_theta);
            var y = _r * BfMath.Sin(_phi) * BfMath.Sin(_theta);
            var z = _r * BfMath.Cos(_phi);
            return new Vector(x, y, z);
        }

        public Point ToPoint()
        {
            var x = _r * BfMath.Sin(_phi) * BfMath.Cos(_theta);
            var y = _r * BfMath.Sin(_phi) * BfMath.Sin(_theta);
            var z = _r * BfMath.Cos(_phi);
            return new Point(x, y, z);
        }

        public NormalVector ToNormal()
        {
            var x = _r * BfMath.Sin(_phi) * BfMath.Cos(_theta);
            var y = _r * BfMath.Sin(_phi) * BfMath.Sin(_theta);
            var z = _r * BfMath.Cos(_phi);
            return new NormalVector(x, y, z);
        }

        /// <summary>
        /// Passes the distance from the Z axis (r·sinφ), the unchanged azimuth, and the height
        /// r·cosφ.
        /// </summary>
        public PolarVector ToPolar()
        {
            return new PolarVector(
                _r * BfMath.Sin(_phi),
                _theta,
                _r * BfMath.Cos(_phi));
        }

        /// <summary>
        /// Scales only the radius and leaves both angles as they are. A negative factor mirrors the
        /// converted result through the origin.
        /// </summary>
        public void Scale(double factor)
        {
            R *= factor;
        }

        #endregion
    }
}
