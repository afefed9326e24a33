// Stand-in for legacy Unity 4's container-extension API (Microsoft.Practices.Unity UnityContainerExtension,
// AddNewExtension, ObjectBuilder's UnityBuildStage and ObjectBuilder2's strategies, build-plan policies and
// builder context), as Honeycomb.Core's LazySupportExtension uses it. An extension's strategies run, in
// stage order, before the served Unity 5 container is asked; a build-plan policy set for a type (or its open
// generic type) builds that type. What they build is their own code's work.
using System;
using System.Collections.Generic;
using System.Linq;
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
        /// <summary>
        /// Unity 4 resolves the extension through the container and shares the container's strategy
        /// chain; here it is built with new, gets a chain of its own, and is consulted only by this
        /// stub's UnityContainer.
        /// </summary>
        public static IUnityContainer AddNewExtension<TExtension>(this IUnityContainer container) where TExtension : UnityContainerExtension, new()
        {
            var context = new ExtensionContext(container);
            new TExtension().InitializeExtension(context);
            (container as UnityContainer)?.AddExtensionContext(context);
            return container;
        }
    }

    public partial class UnityContainer
    {
        private readonly List<ExtensionContext> _extensionContexts = new List<ExtensionContext>();

        internal void AddExtensionContext(ExtensionContext i_Context) => _extensionContexts.Add(i_Context);

        private bool ResolveThroughExtensions(Type i_Type, string i_Name, out object i_Built)
        {
            i_Built = null;
            foreach (var extension in _extensionContexts)
            {
                var context = new BuilderContext(this, new NamedTypeBuildKey(i_Type, i_Name));
                foreach (var strategy in extension.Strategies.Strategies.OrderBy(i_S => i_S.Key).Select(i_S => i_S.Value))
                {
                    strategy.PreBuildUp(context);
                    if (context.BuildComplete)
                    {
                        i_Built = context.Existing;
                        return true;
                    }
                }

                // Only the type is looked up (then its open generic type), never a
                // NamedTypeBuildKey, so the name is ignored and a policy set under a build key is
                // not found.
                var policy = extension.Policies.Get<IBuildPlanPolicy>(i_Type)
                             ?? (i_Type.IsGenericType ? extension.Policies.Get<IBuildPlanPolicy>(i_Type.GetGenericTypeDefinition()) : null);
                if (policy != null)
                {
                    policy.BuildUp(context);
                    i_Built = context.Existing;
                    return true;
                }
            }

            return false;
        }

        private class BuilderContext : IBuilderContext
        {
            public BuilderContext(IUnityContainer i_Container, NamedTypeBuildKey i_BuildKey)
            {
                Container = i_Container;
                BuildKey = i_BuildKey;
            }

            public IUnityContainer Container { get; }
            public NamedTypeBuildKey BuildKey { get; }
            public object Existing { get; set; }
            public bool BuildComplete { get; set; }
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
    /// <summary>
    /// Unlike Unity 4's, this key keeps reference equality, with no Equals or GetHashCode of its
    /// own.
    /// </summary>
    public class NamedTypeBuildKey
    {
        public NamedTypeBuildKey(Type i_Type, string i_Name)
        {
            Type = i_Type;
            Name = i_Name;
        }

        public Type Type { get; }
        public string Name { get; }
    }

    /// <summary>
    /// What a strategy or policy builds for: the key asked for, and the object built so far.
    /// </summary>
    public interface IBuilderContext
    {
        Microsoft.Practices.Unity.IUnityContainer Container { get; }
        NamedTypeBuildKey BuildKey { get; }
        object Existing { get; set; }
        bool BuildComplete { get; set; }
    }

    public interface IBuilderPolicy
    {
    }

    public interface IBuildPlanPolicy : IBuilderPolicy
    {
        void BuildUp(IBuilderContext context);
    }

    /// <summary>
    /// Unlike Unity 4, strategies here have no PostBuildUp or teardown steps; only PreBuildUp runs.
    /// </summary>
    public interface IBuilderStrategy
    {
        void PreBuildUp(IBuilderContext context);
    }

    public abstract class BuilderStrategy : IBuilderStrategy
    {
        public virtual void PreBuildUp(IBuilderContext context)
        {
        }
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
