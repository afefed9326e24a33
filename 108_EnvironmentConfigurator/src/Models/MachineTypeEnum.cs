/*
 * Enumerates four machine categories, numbered from 0 in order.
 */
namespace EnvironmentConfigurator.Models
{
    public enum MachineTypeEnum
    {
        Tactile,
        TactileVision,
        Portable,
        None
    }
}
