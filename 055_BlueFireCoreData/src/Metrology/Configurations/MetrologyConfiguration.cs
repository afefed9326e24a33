/*
 * An abstract base for metrology configurations that holds a project file path and metadata, and
 * fixes the metrology type once at construction.
 */
using System.Collections.Generic;
using LanreFen.BlueFire.Core.Data.Measurements;
using Newtonsoft.Json;

namespace BlueFire.Core.Data.Metrology.Configurations
{
    public abstract class MetrologyConfiguration
    {
        protected MetrologyConfiguration(MetrologyType metrologyType)
        {
            MetrologyType = metrologyType;
        }

        public string ProjectFilePath { get; set; }

        public IDictionary<string, MetadataValue> Metadata { get; set; }

        /// <summary>
        /// This is get-only and excluded from JSON, so it is never written, and after reading it
        /// comes only from the concrete class's constructor.
        /// </summary>
        [JsonIgnore]
        public MetrologyType MetrologyType { get; }
    }
}
