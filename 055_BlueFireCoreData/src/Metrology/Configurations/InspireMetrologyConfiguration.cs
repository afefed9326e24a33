/*
 * A concrete configuration that only fixes its metrology type through the base constructor.
 */
namespace BlueFire.Core.Data.Metrology.Configurations
{
    public class InspireMetrologyConfiguration : LanrefenMetrologyConfiguration
    {
        public InspireMetrologyConfiguration() : base(MetrologyType.Inspire)
        {
        }
    }
}
