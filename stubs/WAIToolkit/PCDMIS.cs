// Stand-in for the host's CytaVik.PCDMIS command interfaces (schema and probe-type support).
namespace CytaVik.PCDMIS
{
    /// <summary>A command that says which part-program schemas it may be saved in.</summary>
    public partial interface IPCDMISSchemaSupported
    {
        bool IsSchemaSupported(long schema);
    }

    /// <summary>A command that says which probe types it works with (PCDMISProbeTypes mask).</summary>
    public partial interface IProbeTypeSupport
    {
        int SupportedProbeTypes { get; }
    }

    public static partial class PCDMISProbeTypes
    {
        /// <summary>Every probe type.</summary>
        public const int PT_ALL = ~0;
    }
}
