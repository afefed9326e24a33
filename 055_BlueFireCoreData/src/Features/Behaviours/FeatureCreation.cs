/*
 * Describes how a feature was created: CreationMethod names the method, and a CreationBehaviour
 * subclass carries the settings for it. Behaviours are cloneable. The base makes a shallow member
 * copy, and FrameBehaviour also clones its Offset, so a copy gets its own transform.
 */
using System;
using LanreFen.BlueFire.Core.Math;

namespace BlueFire.Core.Data.Features.Behaviours
{
    public enum CreationMethod
    {
        None,
        Construction,
        Intersection,
        Projection,
        Frame,
        FitToPoints
    }

    [Serializable]
    public class CreationBehaviour : ICloneable
    {
        /// <summary>
        /// Shallow copy through MemberwiseClone; subclasses with reference members must override to
        /// copy them.
        /// </summary>
        public virtual object Clone()
        {
            return this.MemberwiseClone();
        }
    }

    [Serializable]
    public class IntersectionBehaviour : CreationBehaviour
    {
    }

    [Serializable]
    public class ProjectionBehaviour : CreationBehaviour
    {
    }

    [Serializable]
    public class ConstructionBehaviour : CreationBehaviour
    {
    }

    [Serializable]
    public class FrameBehaviour : CreationBehaviour
    {
        /// <summary>
        /// Defaults are primary axis Z, secondary axis X, no reversal and an identity offset.
        /// </summary>
        public BlueFire.Core.Data.Modelling.Joints.Axis PrimaryAxis { get; set; } = BlueFire.Core.Data.Modelling.Joints.Axis.Z;
        public BlueFire.Core.Data.Modelling.Joints.Axis SecondaryAxis { get; set; } = BlueFire.Core.Data.Modelling.Joints.Axis.X;
        public bool ReversePrimary { get; set; }
        public bool ReverseSecondary { get; set; }
        public Transform Offset { get; set; } = Transform.Identity;

        public override object Clone()
        {
            FrameBehaviour clone = (FrameBehaviour)base.Clone();
            // Swaps the copied Offset for Offset.Clone(), so changing the clone's offset leaves
            // the original untouched.
            clone.Offset = this.Offset.Clone();

            return clone;
        }
    }
}
