/*
 * Defines a class-only marker attribute, repeatable on one class, that records a required base
 * type; it is itself marked as requiring Attribute.
 */
using System;

// ReSharper disable InheritdocConsiderUsage

namespace Cannoli.Services.Annotations {
    [BaseTypeRequired(typeof(Attribute))]
    [AttributeUsage(AttributeTargets.Class, AllowMultiple = true)]
    public sealed class BaseTypeRequiredAttribute : Attribute {
        public BaseTypeRequiredAttribute([NotNull] Type baseType) {
            BaseType = baseType;
        }

        [NotNull]
        public Type BaseType { get; private set; }
    }
}
