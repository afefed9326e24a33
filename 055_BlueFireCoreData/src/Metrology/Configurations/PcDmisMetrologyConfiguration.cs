/*
 * A concrete configuration that only sets its metrology type and inherits the execution id and
 * part name.
 */
namespace BlueFire.Core.Data.Metrology.Configurations
{
    public class PcDmisMetrologyConfiguration : LanrefenMetrologyConfiguration
    {
        public PcDmisMetrologyConfiguration() : base(MetrologyType.PcDmis)
        {
        }
    }
}
