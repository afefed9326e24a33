namespace Honeycomb.Sdk.v1_2.Adapter.Application.Subroutine
{
    /// <summary>
    /// Name is for display, while Uid is what tells subroutines apart.
    /// </summary>
    public interface ISubRoutineInfo
    {
        /// <summary>
        /// Name of the Sub-Routine
        /// </summary>
        string Name { get; set; }

        /// <summary>
        /// Unique Identifier of the Sub-Routine
        /// </summary>
        string Uid { get; set; }
    }
}
