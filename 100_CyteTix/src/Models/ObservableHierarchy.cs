/*
 * Pairs a node (Current) with a collection of child items (Children) that keeps them sorted
 * ascending by their Name property. Derived types supply the node through the protected
 * constructor and fill Children themselves. A static, lazily resolved dispatcher helper is offered
 * to subclasses; if the IoC container cannot supply one, a helper with a dummy logger is built
 * instead.
 */
using Cannoli;
using Cannoli.v5_0.Helpers;
using Cannoli.v5_0.Interfaces;
using Cannoli.v5_0.Logging;
using Honeycomb.Sdk.v1_0.Adapter.Service.Nodes;
using CyteTix.Models.SortableCollectionComponent;

namespace CyteTix.Models
{
    public abstract class ObservableHierarchy<T, TSub> : SuperSimpleModelBase where T : INode
    {
        /// <summary>
        /// Being a static field of a generic class, each closed ObservableHierarchy&lt;T, TSub&gt;
        /// type caches its own dispatcher.
        /// </summary>
        private static IDispatcherHelper _dispatcher;

        public T Current { get; private set; }

        public SortableObservableCollection<TSub> Children { get; private set; }

        protected static IDispatcherHelper Dispatcher
        {
            get
            {
                // Resolution runs once per closed type; later calls return the cached helper.
                if (_dispatcher != null) return _dispatcher;
                try
                {
                    _dispatcher = IoC.Current.Container.GetInstance<IDispatcherHelper>();
                }
                catch
                {
                    // Any failure while resolving from the container leads here, so the getter
                    // does not throw.
                    _dispatcher = new DispatcherHelper(new DummyLogger());
                }
                return _dispatcher;
            }
        }

        protected ObservableHierarchy(T i_Current)
        {
            Current = i_Current; 
            // The sort description names the "Name" property by string, so each TSub is expected
            // to expose a property with that name.
            Children = new SortableObservableCollection<TSub> { SortDescription = new SortDescription {Direction = SortDirection.Ascending, PropertyName = "Name"} };
        }
    }
}
