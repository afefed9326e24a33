/*
 * Identifies a tracker by name, type and serial number, with value equality over all three.
 * Equals, GetHashCode and the == and != operators agree with each other, so instances compare by
 * content. This holds only while the properties are not changed after the instance is used as a
 * key.
 */
using System;

namespace LanreFen.BlueFire.Core.Data.Sensors.Tracker
{
    [Serializable]
    public class TrackerInfo : IEquatable<TrackerInfo>
    {
        public string Name { get; set; }

        public string Type { get; set; }

        public string SerialNumber { get; set; }

        #region Equality members
        public bool Equals(TrackerInfo other)
        {
            // This == calls the overloaded operator, which goes through the static object.Equals.
            // That method returns false when one side is null, so the check does not recurse back
            // into this method.
            if (other == null)
            {
                return false;
            }

            if (ReferenceEquals(this, other))
            {
                return true;
            }

            return string.Equals(Name, other.Name) &&
                   string.Equals(Type, other.Type) &&
                   string.Equals(SerialNumber, other.SerialNumber);
        }

        public override bool Equals(object obj)
        {
            if (obj == null)
            {
                return false;
            }

            if (ReferenceEquals(this, obj))
            {
                return true;
            }

            // The runtime types must match exactly, so an instance of a subclass never equals a
            // plain TrackerInfo.
            if (obj.GetType() != GetType())
            {
                return false;
            }

            return Equals((TrackerInfo)obj);
        }

        public override int GetHashCode()
        {
            unchecked
            {
                // A null string hashes as 0, which fits Equals, since string.Equals treats two
                // nulls as equal.
                int hashCode = Name?.GetHashCode() ?? 0;
                hashCode = (hashCode * 397) ^ (Type?.GetHashCode() ?? 0);
                hashCode = (hashCode * 397) ^ (SerialNumber?.GetHashCode() ?? 0);
                return hashCode;
            }
        }

        public static bool operator ==(TrackerInfo left, TrackerInfo right)
        {
            // The static object.Equals handles null on either side before calling the override, so
            // null == null is true and null == instance is false.
            return Equals(left, right);
        }

        public static bool operator !=(TrackerInfo left, TrackerInfo right)
        {
            return !Equals(left, right);
        }
        #endregion
    }
}
