// Stand-in for legacy Unity 4's container API (Microsoft.Practices.Unity): hands every call on to the
// served Unity 5 container (namespace Unity).
using System;
using System.Collections.Generic;
using System.Linq;

namespace Microsoft.Practices.Unity
{
    /// <summary>
    /// Unlike Unity 4's interface, this one has no child containers, BuildUp, Teardown or
    /// AddExtension.
    /// </summary>
    public interface IUnityContainer : IDisposable
    {
        IUnityContainer RegisterType(Type from, Type to, string name, LifetimeManager lifetimeManager, params InjectionMember[] injectionMembers);
        IUnityContainer RegisterInstance(Type t, string name, object instance, LifetimeManager lifetime);
        object Resolve(Type t, string name);
        IEnumerable<object> ResolveAll(Type t);
        IEnumerable<ContainerRegistration> Registrations { get; }
    }

    public partial class UnityContainer : IUnityContainer
    {
        private readonly global::Unity.IUnityContainer _inner = new global::Unity.UnityContainer();

        public UnityContainer()
        {
            // As in Unity 4, the container can be resolved from itself.
            RegisterInstance(typeof(IUnityContainer), null, this, new ExternallyControlledLifetimeManager());
        }

        public IUnityContainer RegisterType(Type from, Type to, string name, LifetimeManager lifetimeManager, params InjectionMember[] injectionMembers)
        {
            _inner.RegisterType(from, to, name, (global::Unity.Lifetime.ITypeLifetimeManager)lifetimeManager?.Inner, injectionMembers.Select(i_M => i_M.Inner).ToArray());
            return this;
        }

        public IUnityContainer RegisterInstance(Type t, string name, object instance, LifetimeManager lifetime)
        {
            _inner.RegisterInstance(t, name, instance, lifetime?.Inner as global::Unity.Lifetime.IInstanceLifetimeManager);
            return this;
        }

        /// <summary>
        /// Extension strategies and policies are tried first, and any exception they throw passes
        /// out as is, where Unity 4 wraps every build failure in ResolutionFailedException; here
        /// only Unity 5's ResolutionFailedException is wrapped.
        /// </summary>
        public object Resolve(Type t, string name)
        {
            if (ResolveThroughExtensions(t, name, out var built)) return built;
            try
            {
                return _inner.Resolve(t, name);
            }
            catch (global::Unity.ResolutionFailedException ex)
            {
                throw new ResolutionFailedException(t, name, ex.Message, ex);
            }
        }

        /// <summary>
        /// Unlike Resolve, this never consults extension strategies or policies, where Unity 4 runs
        /// them for every object it builds.
        /// </summary>
        public IEnumerable<object> ResolveAll(Type t)
        {
            return global::Unity.UnityContainerExtensions.ResolveAll(_inner, t);
        }

        public IEnumerable<ContainerRegistration> Registrations
        {
            get { return _inner.Registrations.Select(i_R => new ContainerRegistration(i_R.RegisteredType, i_R.MappedToType, i_R.Name, LifetimeManager.For(i_R.LifetimeManager))).ToList(); }
        }

        private bool _disposed;

        public void Dispose()
        {
            if (_disposed) return;
            _disposed = true;
            _inner.Dispose();
        }
    }

    public class ContainerRegistration
    {
        internal ContainerRegistration(Type registeredType, Type mappedToType, string name, LifetimeManager lifetimeManager)
        {
            RegisteredType = registeredType;
            MappedToType = mappedToType;
            Name = name;
            LifetimeManager = lifetimeManager;
        }

        public Type RegisteredType { get; }
        public Type MappedToType { get; }
        public string Name { get; }
        public LifetimeManager LifetimeManager { get; }
    }

    public abstract class InjectionMember
    {
        internal abstract global::Unity.Injection.InjectionMember Inner { get; }
    }

    public class ResolutionFailedException : Exception
    {
        /// <summary>
        /// Unity 4 composes the message from the type, name and build context; this stub takes it
        /// from the caller, which passes Unity 5's message.
        /// </summary>
        public ResolutionFailedException(Type typeRequested, string nameRequested, string message, Exception innerException) : base(message, innerException)
        {
            TypeRequested = typeRequested?.Name;
            NameRequested = nameRequested;
        }

        public string TypeRequested { get; }
        public string NameRequested { get; }
    }

    public static class UnityContainerExtensions
    {
        public static IUnityContainer RegisterType(this IUnityContainer container, Type t, LifetimeManager lifetimeManager, params InjectionMember[] injectionMembers)
        {
            return container.RegisterType(null, t, null, lifetimeManager, injectionMembers);
        }

        public static IUnityContainer RegisterType(this IUnityContainer container, Type t, string name, LifetimeManager lifetimeManager, params InjectionMember[] injectionMembers)
        {
            return container.RegisterType(null, t, name, lifetimeManager, injectionMembers);
        }

        public static IUnityContainer RegisterType(this IUnityContainer container, Type from, Type to, LifetimeManager lifetimeManager, params InjectionMember[] injectionMembers)
        {
            return container.RegisterType(from, to, null, lifetimeManager, injectionMembers);
        }

        public static IUnityContainer RegisterType(this IUnityContainer container, Type from, Type to, string name, params InjectionMember[] injectionMembers)
        {
            return container.RegisterType(from, to, name, null, injectionMembers);
        }

        public static IUnityContainer RegisterType<TFrom, TTo>(this IUnityContainer container, params InjectionMember[] injectionMembers) where TTo : TFrom
        {
            return container.RegisterType(typeof(TFrom), typeof(TTo), null, null, injectionMembers);
        }

        public static IUnityContainer RegisterType<TFrom, TTo>(this IUnityContainer container, LifetimeManager lifetimeManager, params InjectionMember[] injectionMembers) where TTo : TFrom
        {
            return container.RegisterType(typeof(TFrom), typeof(TTo), null, lifetimeManager, injectionMembers);
        }

        public static IUnityContainer RegisterInstance<TInterface>(this IUnityContainer container, TInterface instance)
        {
            return container.RegisterInstance(typeof(TInterface), null, instance, new ContainerControlledLifetimeManager());
        }

        public static IUnityContainer RegisterInstance(this IUnityContainer container, Type t, object instance)
        {
            return container.RegisterInstance(t, null, instance, new ContainerControlledLifetimeManager());
        }

        public static T Resolve<T>(this IUnityContainer container)
        {
            return (T)container.Resolve(typeof(T), null);
        }

        public static bool IsRegistered(this IUnityContainer container, Type typeToCheck, string nameToCheck)
        {
            return container.Registrations.Any(i_R => i_R.RegisteredType == typeToCheck && i_R.Name == nameToCheck);
        }
    }
}
