using System;

namespace BlueFire.Core.Data.Properties
{
    /// <summary>
    ///   Indicates that the value of the marked element can never be null
    ///   (the annotation the other attributes of Annotations.cs use).
    /// </summary>
    [AttributeUsage(AttributeTargets.Method | AttributeTargets.Parameter | AttributeTargets.Property |
                    AttributeTargets.Delegate | AttributeTargets.Field | AttributeTargets.Event)]
    public sealed class NotNullAttribute : Attribute
    {
    }
}
