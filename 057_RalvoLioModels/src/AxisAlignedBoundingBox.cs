/*
 * Stores an axis-aligned box as its minimum and maximum corner points. Equality delegates to
 * Point3 equality for both corners, and the hash combines the corner hashes, with a missing corner
 * counted as 0.
 */
using System;

namespace RalvoLio.Models
{
    public class AxisAlignedBoundingBox : IEquatable<AxisAlignedBoundingBox>
    {
        /// <summary>
        ///     Get/set the minimum point 
        /// </summary>
        public Point3 Minimum
        {
            get;
            set;
        }

        /// <summary>
        ///     Get/set the Maximum point
        /// </summary>
        public Point3 Maximum
        {
            get;
            set;
        }

        public bool Equals(AxisAlignedBoundingBox other)
        {
            if (other == null) return false;
            if (ReferenceEquals(this, other)) return true;
            // Static object.Equals lets a null corner match only another null corner.
            return Equals(Minimum, other.Minimum) && Equals(Maximum, other.Maximum);
        }

        public override bool Equals(object obj)
        {
            if (obj == null) return false;
            if (ReferenceEquals(this, obj)) return true;
            if (obj.GetType() != GetType()) return false;
            return Equals((AxisAlignedBoundingBox) obj);
        }

        public override int GetHashCode()
        {
            unchecked
            {
                // Multiplying the first hash by 397 before the XOR makes it unlikely that boxes
                // with swapped corners hash alike.
                return (Minimum != null ? Minimum.GetHashCode() : 0) * 397 ^ (Maximum != null ? Maximum.GetHashCode() : 0);
            }
        }
    }
}
