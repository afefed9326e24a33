// Stand-in for legacy Unity 4's container-extension API (Microsoft.Practices.Unity UnityContainerExtension,
// AddNewExtension, ObjectBuilder's UnityBuildStage and ObjectBuilder2's strategy and policy lists), as
// 020_HoneycombCore's LazySupportExtension calls it. The served Unity 5 container resolves IEnumerable<T>,
// Lazy<T> and IEnumerable<Lazy<T>> itself, so strategies and policies added here are only kept in the lists.
using System;
using System.Collections.Generic;
using Microsoft.Practices.ObjectBuilder2;
using Microsoft.Practices.Unity.ObjectBuilder;

namespace Microsoft.Practices.Unity
{
    public abstract class UnityContainerExtension
    {
        protected ExtensionContext Context { get; private set; }

        public IUnityContainer Container => Context?.Container;

        public void InitializeExtension(ExtensionContext i_Context)
        {
            Context = i_Context ?? throw new ArgumentNullException(nameof(i_Context));
            Initialize();
        }

        protected abstract void Initialize();
    }

    public class ExtensionContext
    {
        public ExtensionContext(IUnityContainer i_Container)
        {
            Container = i_Container;
        }

        public IUnityContainer Container { get; }

        public StagedStrategyChain<UnityBuildStage> Strategies { get; } = new StagedStrategyChain<UnityBuildStage>();

        public PolicyList Policies { get; } = new PolicyList();
    }

    public static class UnityContainerExtensionExtensions
    {
        public static IUnityContainer AddNewExtension<TExtension>(this IUnityContainer container) where TExtension : UnityContainerExtension, new()
        {
            new TExtension().InitializeExtension(new ExtensionContext(container));
            return container;
        }
    }
}

namespace Microsoft.Practices.Unity.ObjectBuilder
{
    public enum UnityBuildStage
    {
        Setup,
        TreeRewrite,
        Lifetime,
        PreCreation,
        TypeMapping,
        Creation,
        Initialization,
        PostInitialization
    }
}

namespace Microsoft.Practices.ObjectBuilder2
{
    public interface IBuilderPolicy
    {
    }

    public interface IBuildPlanPolicy : IBuilderPolicy
    {
    }

    public interface IBuilderStrategy
    {
    }

    public abstract class BuilderStrategy : IBuilderStrategy
    {
    }

    public class StagedStrategyChain<TStageEnum>
    {
        private readonly List<KeyValuePair<TStageEnum, IBuilderStrategy>> _strategies = new List<KeyValuePair<TStageEnum, IBuilderStrategy>>();

        public void Add(IBuilderStrategy strategy, TStageEnum stage) => _strategies.Add(new KeyValuePair<TStageEnum, IBuilderStrategy>(stage, strategy));

        public void AddNew<TStrategy>(TStageEnum stage) where TStrategy : IBuilderStrategy, new() => Add(new TStrategy(), stage);

        public IEnumerable<KeyValuePair<TStageEnum, IBuilderStrategy>> Strategies => _strategies;
    }

    public class PolicyList
    {
        private readonly Dictionary<KeyValuePair<Type, object>, IBuilderPolicy> _policies = new Dictionary<KeyValuePair<Type, object>, IBuilderPolicy>();

        public void Set<TPolicyInterface>(TPolicyInterface policy, object buildKey) where TPolicyInterface : IBuilderPolicy
            => _policies[new KeyValuePair<Type, object>(typeof(TPolicyInterface), buildKey)] = policy;

        public TPolicyInterface Get<TPolicyInterface>(object buildKey) where TPolicyInterface : IBuilderPolicy
            => _policies.TryGetValue(new KeyValuePair<Type, object>(typeof(TPolicyInterface), buildKey), out var l_Policy) ? (TPolicyInterface)l_Policy : default(TPolicyInterface);
    }
}
