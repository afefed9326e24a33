/*
 * Target that exposes three joint unit sets: Internal, External and All.
 */
namespace LanreFen.BlueFire.Core.Interfaces
{
    public interface IJointUnitTarget
    {
        IJointUnitSet Internal { get; }

        IJointUnitSet External { get; }

        IJointUnitSet All { get; }
    }
}
