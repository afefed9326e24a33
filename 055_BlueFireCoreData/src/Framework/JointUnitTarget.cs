using LanreFen.BlueFire.Core.Interfaces;
using System;

namespace BlueFire.Core.Data.Framework
{
    /// <summary>
    /// Joint Unit Target holds the target joint values with corresponding unit types. This is for use in HwGenCore where this interface is interacted with.
    /// </summary>
    [Serializable]
    public class JointUnitTarget : IJointUnitTarget
    {
        /// <summary>
        /// The three sets are stored as given; nothing checks that All matches Internal plus
        /// External.
        /// </summary>
        public JointUnitTarget(IJointUnitSet internalValue, IJointUnitSet externalValue, IJointUnitSet values)
        {
            this.Internal = internalValue;
            this.External = externalValue;
            All = values;
        }


        /// <summary>
        /// The internal axis positions with corresponding unit types.
        /// </summary>
        public IJointUnitSet Internal { get; }


        /// <summary>
        /// The external axis positions with corresponding unit types.
        /// </summary>
        public IJointUnitSet External { get; }


        /// <summary>
        /// The internal and external axis positions with corresponding unit types.
        /// </summary>
        public IJointUnitSet All { get; }
    }
}
