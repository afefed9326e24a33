/*
 * Read-only view shared by robot motions: a BfKey id, a name, a joint target, a world transform,
 * and the keys of the tool and machine it uses. The linear, joint, arc and circle motion
 * interfaces all extend it.
 */
using LanreFen.BlueFire.Core.Math;

namespace LanreFen.BlueFire.Core.Data.Motion
{
    public interface IMotion
    {
        /// <summary>
        ///   Motion's id
        /// </summary>
        BfKey Id { get; }

        JointSet JointTarget { get; }

        Transform TransformInWorld { get; }

        BfKey ToolId { get; }

        BfKey MachineId { get; }

        /// <summary>
        ///   Motion's name
        /// </summary>
        string Name { get; }
    }
}
