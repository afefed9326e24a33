/*
 * Declares a method-only marker attribute that carries no data.
 */
using System;

namespace Cannoli.Services.Annotations {
    [AttributeUsage(AttributeTargets.Method)]
    public sealed class PureAttribute : Attribute {
        public PureAttribute() {
        }
    }
}
