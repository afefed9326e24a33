/*
 * Enumerates nine sensor identifiers, numbered from 0 in declaration order.
 */
namespace EnvironmentConfigurator.Models
{
    public enum SensorEnum
    {
        HPL_5_8_Series,
        HPL_10_6_10_20,
        HPCV,
        HPCT,
        HPOW,
        HPL10_10,
        MTL,
        TTL,
        TOPOGRAPHY
    }
}
