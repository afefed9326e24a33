/*
 * Attribute that carries registration settings as three settable properties and, by default, asks
 * for auto-registration of a class as a singleton. Its Obsolete error flag is true, so applying it
 * fails compilation.
 */
using System;

namespace Cannoli.Infrastructure
{
    [Obsolete("Use Cannoli.Boostrap.Unity instead", true)]
    public class SolletixMvvmIoc : Attribute
    {
        public SolletixMvvmIocBehavior Behavior { get; set; }

        public SolletixMvvmIocType Type { get; set; }

        public SolletixMvvmIocLifetime Lifetime { get; set; }

        public SolletixMvvmIoc(SolletixMvvmIocBehavior i_Behavior = SolletixMvvmIocBehavior.AutoRegister,
            SolletixMvvmIocType i_Type = SolletixMvvmIocType.Class,
            SolletixMvvmIocLifetime i_Lifetime = SolletixMvvmIocLifetime.Singleton)
        {
            Behavior = i_Behavior;
            Type = i_Type;
            Lifetime = i_Lifetime;
        }
    }
}
