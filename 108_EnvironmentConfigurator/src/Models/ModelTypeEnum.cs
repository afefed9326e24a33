/*
 * Enumerates two model types, numbered from 0 in order.
 */
namespace EnvironmentConfigurator.Models
{
    public enum ModelTypeEnum
    {
        CMS,
        MERCURY
    }
}
