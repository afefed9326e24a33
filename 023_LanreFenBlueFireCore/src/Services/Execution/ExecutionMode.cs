namespace LanreFen.BlueFire.Core.Services.Execution
{
    /// <summary>
    /// The execution mode a program runs in (carried by the execution state events).
    /// </summary>
    public enum ExecutionMode
    {
    }
}
