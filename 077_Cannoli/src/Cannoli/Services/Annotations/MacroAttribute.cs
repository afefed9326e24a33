/*
 * Declares a repeatable attribute for methods and parameters holding three settable values: an
 * expression string, an integer Editable and a target string.
 */
using System;

namespace Cannoli.Services.Annotations {
    [AttributeUsage(
        AttributeTargets.Method | AttributeTargets.Parameter,
        AllowMultiple = true)]
    public sealed class MacroAttribute : Attribute {

        public string Expression { get; set; }
        public int Editable { get; set; }

        public string Target { get; set; }

        public MacroAttribute() {
        }
    }
}
