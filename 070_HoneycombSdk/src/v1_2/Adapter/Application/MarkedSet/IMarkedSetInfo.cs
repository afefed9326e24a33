namespace Honeycomb.Sdk.v1_2.Adapter.Application.MarkedSet
{
    /// <summary>
    /// Name is for display while Id identifies the marked set.
    /// </summary>
    public interface IMarkedSetInfo
    {
        /// <summary>
        /// Name of the Marked Set
        /// </summary>
        string Name { get; set; }

        /// <summary>
        /// Identity of the Marked Set
        /// </summary>
        string Id { get; set; }
    }
}
