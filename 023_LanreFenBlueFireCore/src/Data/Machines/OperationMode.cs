/*
 * Machine operation modes: two teach modes, Automatic and Fault, numbered 0 to 3.
 */
namespace LanreFen.BlueFire.Core.Data.Machines
{
    public enum OperationMode
    {
        Teach1,
        Teach2,
        Automatic,
        Fault
    }
}
