using BelleZa.SdcSchema.lanrefen.vm.v1_0_0;
using System;

namespace Oreo.Schema.V1012.Extensions.MetIL
{
    /// <summary>
    /// Pairs a probe name with the tool assembly reference it uses.
    /// </summary>
    public class RuntimeProbeData
    {
        /// <summary>
        /// A ToolAssemblyRef is a SDC+JSON-translatable C# object that contains
        //data that can connect details of a measuring instrument to a MetIL Instruction
        /// </summary>
        public SdcToolAssembly__Ref ToolAssemblyRef { get; set; } = new SdcToolAssembly__Ref();

        /// <summary>
        /// Defaults to empty rather than null so a newly created instance always carries a string.
        /// </summary>
        public string Name { get; set; } = String.Empty;
    }
}
