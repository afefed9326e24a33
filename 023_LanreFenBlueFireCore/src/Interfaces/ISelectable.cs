/*
 * Object with a settable selected flag.
 */
namespace LanreFen.BlueFire.Core.Interfaces
{
    public interface ISelectable
    {
        bool IsSelected { get; set; }
    }
}
