/*
 * Declares a data-free marker attribute that may be placed on assemblies, classes, structs and
 * interfaces.
 */
using System;

// ReSharper disable InheritdocConsiderUsage

namespace Cannoli.Services.Annotations {
    [AttributeUsage(
        AttributeTargets.Assembly | AttributeTargets.Class | AttributeTargets.Struct | AttributeTargets.Interface)]
    public sealed class ImplicitNotNullAttribute : Attribute {
        public ImplicitNotNullAttribute() {
        }
    }
}
