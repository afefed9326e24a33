/*
 * An abstract configuration layer that adds an execution id and a part name; subclasses pass their
 * metrology type through the protected constructor.
 */
using System;

namespace BlueFire.Core.Data.Metrology.Configurations
{
    public abstract class LanrefenMetrologyConfiguration : MetrologyConfiguration
    {
        protected LanrefenMetrologyConfiguration(MetrologyType metrologyType) : base(metrologyType)
        {
        }

        public Guid ExecutionId { get; set; }
        public string PartName { get; set; }
    }
}
