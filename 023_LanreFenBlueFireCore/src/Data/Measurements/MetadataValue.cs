/*
 * A string metadata value with an optional PLC slot index, which is null when not assigned.
 */
namespace LanreFen.BlueFire.Core.Data.Measurements
{
    public class MetadataValue
    {
        public string Value { get; set; }
        public int? PlcSlotIndex { get; set; }
    }
}
