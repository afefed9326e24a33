/*
 * Declares an attribute usable on any target that records a Required flag, which is true when the
 * attribute is applied without an argument.
 */
using System;

// ReSharper disable InheritdocConsiderUsage

namespace Cannoli.Services.Annotations {
    [AttributeUsage(AttributeTargets.All)]
    public sealed class LocalizationRequiredAttribute : Attribute {
        public LocalizationRequiredAttribute()
            : this(true) {
        }

        public LocalizationRequiredAttribute(bool @required) {
            Required = @required;
        }

        public bool Required { get; private set; }
    }
}
