using System;

namespace Garrolor.Metrology.Controls.Annotations
{
    /// <summary>
    /// Tells what situation some field is marked as implicitly used. 
    /// </summary>
    /// <remarks>
    /// When no flags are specified then the most common usage in mind is the "Default".
    /// </remarks>
    [Flags]
    public enum ImplicitUseKindFlags
    {
        /// <summary>
        /// Default value. Applies to everything marked as implicitly used.
        /// </summary>
        Default = Access | Assign | InstantiatedWithFixedConstructorSignature,

        /// <summary>
        /// Implicit use in case when, while being accessed, class instantiated somewhere else.
        /// For example an interface implementation with constructed-by-container instances.
        /// </summary>
        Access = 1,

        /// <summary>
        /// Implicit use in case when instance of class assigned somewhere else.
        /// For example some public field assigned from container.
        /// </summary>
        Assign = 2,

        /// <summary>
        /// Implicit use in case when class instantiated with fixed constructor signature.
        /// (e.g. through container). Any unused fields specified in constructor are treated
        /// as implicitly used.
        /// </summary>
        InstantiatedWithFixedConstructorSignature = 4,

        /// <summary>
        /// Implicit use in case when class instantiated with no fixed constructor signature.
        /// (e.g. custom attribute instantiation).
        /// </summary>
        InstantiatedNoFixedConstructorSignature = 8
    }
}
