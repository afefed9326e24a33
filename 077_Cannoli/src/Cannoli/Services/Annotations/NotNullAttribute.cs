using System;

namespace Cannoli.Services.Annotations {
    /// <summary>
    /// Marks a value that is never null, read by code analysis; no runtime effect.
    /// </summary>
    [AttributeUsage(AttributeTargets.Method | AttributeTargets.Parameter | AttributeTargets.Property | AttributeTargets.Delegate | AttributeTargets.Field)]
    public sealed class NotNullAttribute : Attribute {
    }
}
