using System;
using System.Collections.Generic;
using Honeycomb.Sdk.v1_1.Adapter.Application;

namespace Adapter.Application.Edit.PcDmis.Models
{
    /// <summary>
    /// A default item location.
    /// </summary>
    public class PcdmisDefaultItem : IDefaultItemLocation
    {
        #region Properties

        /// <summary>
        /// Gets or sets the file type.
        /// </summary>
        public Type FileType { get; set; }

        /// <summary>
        /// Gets or sets the location label.
        /// </summary>
        public string Label { get; set; }

        /// <summary>
        /// Gets or sets the location path.
        /// </summary>
        public string Location { get; set; }

        /// <summary>
        /// Gets or sets the file extensions.
        /// </summary>
        public IList<string> FileExtensions { get; set; }

        #endregion
    }
}
