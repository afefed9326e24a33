using Microsoft.Practices.ObjectBuilder2;

namespace Honeycomb.Core.UnityLazy
{
    /// <summary>
    /// Lets the container resolve IEnumerable&lt;T&gt; as all registrations of T. The container (Unity 5
    /// under the stand-in) resolves enumerables itself, so this strategy only marks the stage.
    /// </summary>
    public class EnumerableResolutionStrategy : BuilderStrategy
    {
    }

    /// <summary>
    /// Builds Lazy&lt;T&gt; that resolve T on first use. The container (Unity 5 under the stand-in)
    /// resolves Lazy&lt;T&gt; itself, so this policy only marks the open generic type.
    /// </summary>
    public class LazyResolveBuildPlanPolicy : IBuildPlanPolicy
    {
    }
}
