/*
 * Declares a parameterless marker attribute for classes, interfaces and structs; it carries no
 * data, only its presence.
 */
using System;

// ReSharper disable InheritdocConsiderUsage

namespace Cannoli.Services.Annotations {
    [AttributeUsage(AttributeTargets.Class | AttributeTargets.Interface | AttributeTargets.Struct)]
    public sealed class CannotApplyEqualityOperatorAttribute : Attribute {
        public CannotApplyEqualityOperatorAttribute() {
        }
    }
}
