// Stand-in for legacy Unity 4's lifetime managers (Microsoft.Practices.Unity): each wraps the Unity 5
// manager of the same name, which holds the instance.
using System.Runtime.CompilerServices;

namespace Microsoft.Practices.Unity
{
    public abstract class LifetimeManager
    {
        private static readonly ConditionalWeakTable<global::Unity.Lifetime.LifetimeManager, LifetimeManager> _wrappers = new ConditionalWeakTable<global::Unity.Lifetime.LifetimeManager, LifetimeManager>();

        internal global::Unity.Lifetime.LifetimeManager Inner { get; }

        protected LifetimeManager(global::Unity.Lifetime.LifetimeManager i_Inner) : this(i_Inner, true) { }

        private LifetimeManager(global::Unity.Lifetime.LifetimeManager i_Inner, bool i_Remember)
        {
            Inner = i_Inner;
            if (i_Remember) _wrappers.Add(i_Inner, this);
        }

        internal static LifetimeManager For(global::Unity.Lifetime.LifetimeManager i_Inner)
        {
            return i_Inner == null ? null : _wrappers.GetValue(i_Inner, i_X => new WrappedLifetimeManager(i_X));
        }

        public virtual object GetValue() => Inner.GetValue(null);

        public virtual void SetValue(object newValue) => Inner.SetValue(newValue, null);

        public virtual void RemoveValue() => Inner.RemoveValue(null);

        private sealed class WrappedLifetimeManager : LifetimeManager
        {
            public WrappedLifetimeManager(global::Unity.Lifetime.LifetimeManager i_Inner) : base(i_Inner, false) { }
        }
    }

    public class ContainerControlledLifetimeManager : LifetimeManager
    {
        public ContainerControlledLifetimeManager() : base(new ResettableLifetime()) { }

        /// <summary>
        /// One instance per container, as Unity 5's own manager, except that RemoveValue lets the
        /// next resolve build a new instance (Unity 4's behaviour; Unity 5's manager refuses a
        /// second value). The value is disposed when removed or when the container is disposed.
        /// </summary>
        private sealed class ResettableLifetime : global::Unity.Lifetime.SynchronizedLifetimeManager, global::Unity.Lifetime.ITypeLifetimeManager, global::Unity.Lifetime.IInstanceLifetimeManager, global::Unity.Lifetime.IFactoryLifetimeManager
        {
            private object _value = NoValue;

            protected override object SynchronizedGetValue(global::Unity.Lifetime.ILifetimeContainer container) => _value;

            protected override void SynchronizedSetValue(object newValue, global::Unity.Lifetime.ILifetimeContainer container) => _value = newValue;

            public override void RemoveValue(global::Unity.Lifetime.ILifetimeContainer container = null)
            {
                var old = _value;
                _value = NoValue;
                (old as System.IDisposable)?.Dispose();
            }

            protected override void Dispose(bool disposing)
            {
                if (disposing) RemoveValue();
                base.Dispose(disposing);
            }

            protected override global::Unity.Lifetime.LifetimeManager OnCreateLifetimeManager() => new ResettableLifetime();
        }
    }

    public class TransientLifetimeManager : LifetimeManager
    {
        public TransientLifetimeManager() : base(new global::Unity.Lifetime.TransientLifetimeManager()) { }
    }

    public class ExternallyControlledLifetimeManager : LifetimeManager
    {
        public ExternallyControlledLifetimeManager() : base(new global::Unity.Lifetime.ExternallyControlledLifetimeManager()) { }
    }
}
