/*
 * Unity-backed bootstrap. Initialize builds one shared UnityCore, whose base constructor installs
 * a UnityIoC as IoC.Current and then runs the override, which registers the settings, both
 * container views and a logger before auto-registering types. The remaining static methods pass
 * straight to Bootstrap to add, remove or re-create registrations on a given container.
 */
#region Using Statements

using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using Cannoli.UnityBootstrap;
using Cannoli.v5_0.Base.ViewModels.Simple;
using Cannoli.v5_0.Helpers;
using Cannoli.v5_0.Interfaces;
using Cannoli.v5_0.Unity;
using Microsoft.Practices.Unity;

#endregion //End Using Statements

namespace Cannoli.v5_0.Unity
{
    public sealed class UnityCore : Core<UnityIoC>
    {
        /// <summary>
        /// After the first call, every Initialize call returns this instance and ignores its
        /// settings argument.
        /// </summary>
        private static UnityCore _current;

        /// <summary>
        /// Read through IoC.Current rather than stored, because the base constructor calls
        /// Initialize before this class could assign any field; it is null if Current is not a
        /// UnityIoC.
        /// </summary>
        private IUnityContainer Container => (IoC.Current as UnityIoC)?.UnityContainer;

        protected UnityCore(ICoreSettings i_Settings) : base(i_Settings)
        {
        }

        public static UnityCore Initialize(ICoreSettings i_Settings = null)
        {
            if (_current != null) return _current;

            // A null argument becomes a CoreSettings, whose DefaultPath is set, so the scanning
            // branch below is the one taken.
            _current = new UnityCore(i_Settings ?? new CoreSettings());
            return _current;
        }

        #region Methods

        protected override void Initialize()
        {
            base.Initialize();

            Container.RegisterInstance(_settings);
            // Registering the Unity container and the service locator lets registered types take
            // either as a constructor dependency.
            Container.RegisterInstance(Container);
            // Reading IoC.Current.Container here also creates the UnityServiceLocator and sets it
            // as the global ServiceLocator provider.
            Container.RegisterInstance(IoC.Current.Container);
            // The framework's own services resolve ILogger (DispatcherHelper, Mediator, ViewModelFactory).
            Container.RegisterType<Interfaces.ILogger, Logging.NLoggerAdapter>(new ContainerControlledLifetimeManager());

            // With a path, assemblies there matching FilePattern are scanned. Without one, only
            // the assembly defining SimpleStateViewModelBase is registered, and that happens
            // sequentially.
            if (!string.IsNullOrEmpty(_settings.DefaultPath))
            {
                Bootstrap.AutoRegister(Container, _settings.DefaultPath, _settings.FilePattern, _settings.ScanList, _settings.ParallelInitialization);
            }
            else
            {
                // DefaultPath is null or empty in this branch, so each TypeContainer receives that
                // value.
                var types = typeof(SimpleStateViewModelBase).Assembly.GetTypes().Select(i_X => new TypeContainer(i_X, _settings.DefaultPath)).ToList();
                Bootstrap.RegisterUnityTypes(Container, types, false);
            }
        }

        public static void ReinitializeRegisteredSingletons(IUnityContainer i_UnityContainer, bool i_ClearProtected = false)
        {
            Bootstrap.ReinitializeRegisteredSingletons(i_UnityContainer, i_ClearProtected);
        }

        public static void AddRegistrations(UnityContainer i_UnityContainer, ICoreSettings i_Settings)
        {
            Bootstrap.AutoRegister(i_UnityContainer, i_Settings.DefaultPath, i_Settings.FilePattern, i_Settings.ScanList, i_Settings.ParallelInitialization);
        }

        public static void AddRegistrationTypes(UnityContainer i_UnityContainer, IEnumerable<System.Type> i_Types, bool i_ParallelInitialization)
        {
            // Types given directly carry "Unknown" as their path.
            Bootstrap.RegisterUnityTypes(i_UnityContainer, i_Types.Select(i_X => new TypeContainer(i_X, "Unknown")), i_ParallelInitialization);
        }

        public static void RemoveRegistration(UnityContainer i_UnityContainer, bool i_ClearProtected, System.Type i_Registration)
        {
            Bootstrap.RemoveRegistration(i_UnityContainer, i_ClearProtected, i_Registration);
        }

        #endregion //End Methods
    }
}
