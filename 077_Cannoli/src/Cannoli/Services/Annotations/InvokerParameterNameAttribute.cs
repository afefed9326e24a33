/*
 * Declares a parameter-only marker attribute with no data; its presence is its whole meaning.
 */
using System;

// ReSharper disable InheritdocConsiderUsage

namespace Cannoli.Services.Annotations {
    [AttributeUsage(AttributeTargets.Parameter)]
    public sealed class InvokerParameterNameAttribute : Attribute {
        public InvokerParameterNameAttribute() {
        }
    }
}
