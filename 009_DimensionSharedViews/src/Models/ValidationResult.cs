/*
 * Pairs a result type with its message text, which starts empty instead of null.
 */
using System;

namespace DimensionSharedViews.Models
{
    public class ValidationResult
    {
        public ValidationResultType Type { get; set; }
        public string Content { get; set; } = "";
    }
}
