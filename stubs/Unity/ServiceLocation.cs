// Stand-in for legacy Unity 4's UnityServiceLocator (Microsoft.Practices.Unity): the served
// CommonServiceLocator 2.0.5 locator base over the container.
using System;
using System.Collections.Generic;
using CommonServiceLocator;

namespace Microsoft.Practices.Unity
{
    public class UnityServiceLocator : ServiceLocatorImplBase, IDisposable
    {
        private IUnityContainer _container;

        public UnityServiceLocator(IUnityContainer container)
        {
            _container = container;
            container.RegisterInstance(typeof(IServiceLocator), null, this, new ExternallyControlledLifetimeManager());
        }

        protected override object DoGetInstance(Type serviceType, string key) => _container.Resolve(serviceType, key);

        protected override IEnumerable<object> DoGetAllInstances(Type serviceType) => _container.ResolveAll(serviceType);

        public void Dispose()
        {
            var container = _container;
            _container = null;
            container?.Dispose();
        }
    }
}
