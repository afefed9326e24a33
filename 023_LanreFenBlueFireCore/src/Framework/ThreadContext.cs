/*
 * Holds only a fixed display name, "Thread Context".
 */
namespace LanreFen.BlueFire.Core.Framework;

public class ThreadContext
{
    public string Name { get; } = "Thread Context";
}
