/*
 * Collider categories Kinematic, Static, Dynamic and Box, numbered 0 to 3 in declaration order.
 */
namespace LanreFen.BlueFire.Core.Data.Collision
{
    public enum ColliderType
    {
        Kinematic,
        Static,
        Dynamic,
        Box
    }
}
