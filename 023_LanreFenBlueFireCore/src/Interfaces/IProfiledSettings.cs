/*
 * Settings that name a scan profile as a string.
 */
namespace LanreFen.BlueFire.Core.Interfaces
{
    public interface IProfiledSettings
    {
        string ScanProfile { get; set; }
    }
}
