/*
 * Object with a settable highlighted flag.
 */
namespace LanreFen.BlueFire.Core.Interfaces
{
    public interface IHighlightable
    {
        bool IsHighlighted { get; set; }
    }
}
