namespace Internal.Schema.V1009;

/// <summary>
/// One candidate pose for the request vector named by VectorGuid.
/// </summary>
public class Suggestion
{
    public string VectorGuid;
    
    /// <summary>
    ///     A weighted score. Lower (but still nonnegative) is better.
    /// </summary>
    public double Weight;
    
    /// <summary>
    ///     A set of joint positions CoordinateDefinition.
    /// </summary>
    public Pose Pose;
}

/// <summary>
/// Suggestions may hold entries for any of the request's vectors. The list starts empty, never
/// null.
/// </summary>
public class SuggestPoseResponse
{
    public List<Suggestion> Suggestions { get; set; } = new();
}
