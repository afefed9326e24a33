/*
 * Constraint settings for each ConstraintType: thin and thick constraints carry a crossing flag
 * and a required line count, thick adds a tilt angle, and hem and trim carry nothing. Constraints
 * and Ring are cloneable by shallow member copy.
 */
using System;
using LanreFen.BlueFire.Core.Math;

namespace BlueFire.Core.Data.Features.Constraints
{
    public enum ConstraintType
    {
        None,
        Thin,
        Thick,
        Trim,
        Hem
    }

    [Serializable]
    public class FeatureConstraint : ICloneable
    {
        /// <summary>
        /// Shallow copy, which is enough for the subclasses here because all their members are
        /// value types.
        /// </summary>
        public virtual object Clone()
        {
            return MemberwiseClone();
        }
    }

    [Serializable]
    public class ThinConstraint : FeatureConstraint
    {
        public bool Crossing { get; set; }
        public int RequiredNumberOfLines { get; set; }
    }

    [Serializable]
    public class ThickConstraint : FeatureConstraint
    {
        public bool Crossing { get; set; }
        public int RequiredNumberOfLines { get; set; }
        public double TiltAngle { get; set; }
    }

    [Serializable]
    public class HemConstraint : FeatureConstraint
    {
    }

    [Serializable]
    public class TrimConstraint : FeatureConstraint
    {
    }

    [Serializable]
    public class Ring : ICloneable
    {
        /// <summary>
        /// The default band runs from 2.0 to 4.0; nothing here enforces that the minimum stays
        /// below the maximum.
        /// </summary>
        public double MinimalRadius { get; set; } = 2.0;
        public double MaximalRadius { get; set; } = 4.0;
        public NormalVector Normal { get; set; }

        /// <summary>
        /// Shallow copy: Normal is copied as it stands rather than cloned.
        /// </summary>
        public virtual object Clone()
        {
            return MemberwiseClone();
        }
    }
}
