namespace BlueFire.Communication.Messaging.Services.Planning
{
    /// <summary>
    /// Marks the planning requests (and their completions) so the planner can handle them as one kind.
    /// </summary>
    public interface IPlanningEvent
    {
    }
}
