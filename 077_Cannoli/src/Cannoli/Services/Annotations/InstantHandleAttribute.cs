/*
 * Declares a data-free marker attribute applicable only to parameters.
 */
using System;

namespace Cannoli.Services.Annotations {
    [AttributeUsage(AttributeTargets.Parameter)]
    public sealed class InstantHandleAttribute : Attribute {
        public InstantHandleAttribute() {
        }
    }
}
