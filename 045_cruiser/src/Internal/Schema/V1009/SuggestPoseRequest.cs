using cruiser.lanrefen.mt.v1_0_0;

#nullable enable

namespace Internal.Schema.V1009;

/// <summary>
/// One target direction for pose suggestion. Suggestion.VectorGuid links results back to it through
/// VectorGuid.
/// </summary>
public class RequestVector
{
    public string VectorGuid;
    public SdcVector3 IdealVector;
    /// <summary>
    /// Minimum and maximum bound the shank's deviation from the ideal vector, in degrees.
    /// </summary>
    public double MinimumShankDeviationDegrees;
    public double MaximumShankDeviationDegrees;
    public bool FilterByEndEffectorVector;
    public bool FilterByShankVector;
}

/// <summary>
/// Input for pose suggestion: the vectors to reach and the probe buildups to consider.
/// </summary>
public class SuggestPoseRequest
{
    public readonly List<RequestVector> Vectors = new();
    public readonly List<ToolAssemblyRef> ProbeBuildupIds = new();

    /// <summary>
    ///     For paging results, set to zero to indicate the first index in the result set. Default value zero.
    /// </summary>
    public uint FirstReturnedIndex;

    /// <summary>
    ///     For paging results, set to the number of results to return, or zero to return all. Default value zero.
    /// </summary>
    public uint LastReturnedIndex;
}
