/*
 * A configuration that sets its own metrology type and adds a project name, inheriting only the
 * path and metadata from the base.
 */
namespace BlueFire.Core.Data.Metrology.Configurations
{
    public class PolyWorksMetrologyConfiguration : MetrologyConfiguration
    {
        public PolyWorksMetrologyConfiguration() : base(MetrologyType.PolyWorks)
        {
        }

        public string ProjectName { get; set; }
    }
}
