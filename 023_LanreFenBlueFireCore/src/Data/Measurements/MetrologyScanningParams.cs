/*
 * Scanning parameters with defaults: search distance from 0.4 to 4, minimum hole width 4, normal
 * extraction on and hole boundary extraction off.
 */
namespace LanreFen.BlueFire.Core.Data.Measurements
{
    public class MetrologyScanningParams
    {
        public float MinSearchDistance { get; set; } = 0.4f;
        public float MaxSearchDistance { get; set; } = 4f;
        public float MinHoleWidth { get; set; } = 4f;
        public bool ExtractNormals { get; set; } = true;
        public bool ExtractHoleBoundaries { get; set; }
    }
}
