using System;

namespace Garrolor.Metrology.Controls.Annotations
{
    /// <summary>
    /// Specify which target would be marked as implicitly used by implicitly used class or method.
    /// </summary>
    [Flags]
    public enum ImplicitUseTargetFlags
    {
        /// <summary>
        /// Default value. Applies to everything marked as implicitly used.
        /// </summary>
        Default = Itself,

        /// <summary>
        /// Implicit use to itself.
        /// For example type is getting instances from container. 
        /// </summary>
        Itself = 1,

        /// <summary>
        /// Implicit use for containing members.
        /// For example intend to use any public members.
        /// </summary>
        Members = 2,

        /// <summary>
        /// Implicit use for with relevant members.
        /// For example intend to use any public members and constructor.
        /// </summary>
        WithMembers = Itself | Members
    }
}
