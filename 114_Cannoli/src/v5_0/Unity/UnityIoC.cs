/*
 * Unity implementation of IoC. It creates a UnityContainer lazily, wraps it in a
 * UnityServiceLocator on the first read of Container, and on request registers a missing type and
 * name as a container-owned singleton before resolving it.
 */
#region Using Statements

using System;
using Microsoft.Practices.Unity;
using CommonServiceLocator;

#endregion //End Using Statements

namespace Cannoli.v5_0.Unity
{
    public sealed class UnityIoC : IoC
    {
        #region Fields

        private IServiceLocator _container;
        private UnityContainer _unityContainer;

        #endregion //End Fields

        #region Properties

        public override IServiceLocator Container
        {
            get 
            { 
                if (_container == null)
                {
                    _container = new UnityServiceLocator(UnityContainer);
                    // Publishing the locator globally lets code holding no reference to this
                    // object resolve from the same container.
                    ServiceLocator.SetLocatorProvider(() => _container);
                }

                return _container;

            }
        }

        public IUnityContainer UnityContainer
        {
            get { return _unityContainer ?? (_unityContainer = new UnityContainer()); }
        }

        #endregion //End Properties

        #region Methods

        public override void Reset()
        {
            // Nothing is disposed unless Container has been read; afterwards both getters build
            // new objects on their next access.
            if (_container != null)
            {
                _unityContainer.Dispose();
                _unityContainer = null;
                _container = null;
            }
        }

        public override object EnsureGetInstance(Type i_Type, string i_Name)
        {
            if (!UnityContainer.IsRegistered(i_Type, i_Name))
            {
                // Registers the type against itself under that name; the container-controlled
                // lifetime makes later calls return the same instance.
                UnityContainer.RegisterType(i_Type, i_Name, new ContainerControlledLifetimeManager(), new InjectionMember[0]);
            }

            return Container.GetInstance(i_Type, i_Name);
        }

        #endregion //End Methods
    }
}
