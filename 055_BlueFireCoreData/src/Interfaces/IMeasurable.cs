using LanreFen.BlueFire.Core.Data;
using System.Collections.Generic;

namespace BlueFire.Core.Data.Interfaces
{
    /// <summary>
    /// Defines a data-model instance which can be measured/veriofy/applied.
    /// </summary>
    public interface IMeasurable
    {
        /// <summary>
        /// Gets or sets whether the IMeasurable data-model object was measured properly or not
        /// </summary>
        bool? IsValid { get; set; }

        /// <summary>
        /// Gets or sets the input data referenced by this instance
        /// </summary>
        List<BfKey> Inputs { get; set; }
    }
}
