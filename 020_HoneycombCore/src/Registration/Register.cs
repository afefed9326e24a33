/*
 * Finds adapter implementations by reflection, registers them in a Unity container, and builds the
 * HoneycombContainer from them. Load<T> registers every concrete type in an assembly that
 * implements T and reports progress. InitializeContainer adds lazy resolution and resolves the
 * IAdapter registrations that exist at that point. It hands the adapters that construct
 * successfully to HoneycombContainer.Init.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using Honeycomb.Core.UnityLazy;
using Honeycomb.Sdk.v1_0;
using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;
using Microsoft.Practices.Unity;

namespace Honeycomb.Core.Registration
{
    internal static class Register
    {
        public static void Load<T>(IUnityContainer i_UnityContainer, Assembly i_Assembly, Action<string> i_CompositionAction = null, IProgress<IProgressProvider> i_Progress = null)
        {
            var s_TypeList = GetImplementationsOfInterface(i_Assembly, typeof (T));

            if (s_TypeList.Count > 0)
            {
                var s_Name = typeof (T).Name;
                ProgressProvider.BumpMessage("Loading", s_Name);
                foreach (var i_Type in s_TypeList.ToList())
                    i_UnityContainer.RegisterType(typeof (T), i_Type, i_Type.Name);
                ProgressProvider.BumpMessage("Initializing", s_Name);
                // The callback gets the assembly's directory: an assembly at C:\App\Adapters\X.dll
                // gives C:\App\Adapters.
                i_CompositionAction?.Invoke(Path.GetDirectoryName(i_Assembly.Location));
                ProgressProvider.Bump();
            }
            else
            {
                // Progress advances once per Load call, whether or not any types were found.
                ProgressProvider.Bump();
            }
        }

        public static IHoneycombContainer InitializeContainer(IUnityContainer i_UnityContainer)
        {
            var s_Container = new HoneycombContainer();

            i_UnityContainer.RegisterInstance(typeof (IHoneycombContainer), s_Container);
            i_UnityContainer.AddNewExtension<LazySupportExtension>();
            // Lazy wrappers delay construction, so a failing adapter can be caught one at a time
            // below. With no registrations the method returns null, even though the empty
            // container is already registered.
            var s_Injectors = i_UnityContainer.Resolve<IEnumerable<Lazy<IAdapter>>>();

            // possible no injectors exist
            if (!s_Injectors.Any()) return null;

            var s_TempContainer = new List<IAdapter>();
            foreach (var i_I in s_Injectors)
                try
                {
                    // Reading Value constructs the adapter; any exception drops just that adapter,
                    // and loading continues with the rest.
                    s_TempContainer.Add(i_I.Value);
                }
                catch (ResolutionFailedException) { }
                catch (Exception) { }
            s_Container.Init(s_TempContainer);
            return s_Container;
        }


        private static IList<Type> GetImplementationsOfInterface(Assembly i_Assembly, Type i_InterfaceType)
        {
            var s_TypeList = new List<Type>();

            // Only concrete classes assignable to the interface qualify. GetTypes throws
            // ReflectionTypeLoadException if any type in the assembly cannot be loaded.
            var s_Types = i_Assembly.GetTypes().Where(t => !t.IsInterface && !t.IsAbstract && i_InterfaceType.IsAssignableFrom(t));
            s_Types.ToList().ForEach(s_TypeList.Add);
            return s_TypeList;
        }
    }
}
