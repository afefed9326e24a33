/*
 * A configuration for the undefined metrology type that adds no settings beyond the base.
 */
namespace BlueFire.Core.Data.Metrology.Configurations
{
    public class NotDefineMetrologyConfiguration : MetrologyConfiguration
    {
        public NotDefineMetrologyConfiguration() : base(MetrologyType.NotDefine)
        {
        }
    }
}
