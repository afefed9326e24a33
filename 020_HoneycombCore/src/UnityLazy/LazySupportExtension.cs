/*
 * Registers EnumerableResolutionStrategy at Unity's type-mapping stage and a build plan policy
 * used for the open generic Lazy<>.
 */
using Microsoft.Practices.Unity;
using Microsoft.Practices.Unity.ObjectBuilder;

namespace Honeycomb.Core.UnityLazy
{
    public class LazySupportExtension : UnityContainerExtension
    {
        protected override void Initialize()
        {
            Context.Strategies.AddNew<EnumerableResolutionStrategy>(UnityBuildStage.TypeMapping);
            Context.Policies.Set<Microsoft.Practices.ObjectBuilder2.IBuildPlanPolicy>(new LazyResolveBuildPlanPolicy(), typeof(System.Lazy<>));
        }
    }
}
