/*
 * Top-level data categories, Repository through Sensor, numbered 0 to 6 in declaration order.
 */
namespace LanreFen.BlueFire.Core.Data
{
    public enum DataType
    {
        Repository,
        Machine,
        Tool,
        CellItem,
        Cad,
        Project,
        Sensor
    }
}
