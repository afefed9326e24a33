/*
 * Carries three double error values from a fit, serialized by protobuf under tags 1–3. Equality
 * compares all three through BfMath.Equals, and the object overload forwards to the typed Equals.
 */
using LanreFen.BlueFire.Core.Math;
using ProtoBuf;
using System;

namespace BlueFire.Core.Data.Fitting
{
    [Serializable]
    [ProtoContract]
    public class FitPointError : FitError
    {
        /// <summary>
        /// These tag numbers identify the fields in stored protobuf data, so renumbering them would
        /// read old data into the wrong properties.
        /// </summary>
        [ProtoMember(1)]
        public double Error { get; set; }

        [ProtoMember(2)]
        public double RadialError { get; set; }

        [ProtoMember(3)]
        public double PlanarError { get; set; }


        public bool Equals(FitPointError obj)
        {
            if (obj == null)
                return false;
            if (ReferenceEquals(this, obj))
                return true;

            // Equal only when Error, RadialError and PlanarError all match.
            return BfMath.Equals(Error, obj.Error) && BfMath.Equals(RadialError, obj.RadialError) && BfMath.Equals(PlanarError, obj.PlanarError);
        }

        public override bool Equals(object other)
        {
            FitPointError tmp = other as FitPointError;

            if (tmp == null)
            {
                return false;
            }

            return this.Equals(tmp);
        }
    }
}
