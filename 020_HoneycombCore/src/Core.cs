/*
 * Loads adapter assemblies from a folder into a Unity container, then decides which tab views the
 * container's security tokens allow. AutoRegister searches the folder recursively and resets the
 * shared ProgressProvider counters first. It hands each loaded assembly to Register.Load and
 * initializes the container once all files have been tried. Only then does it throw a single
 * AdapterLoadException naming the files whose type loading failed. The permission checks close
 * PermissionFactory<> over each IViewScope-derived interface of a view and ask each security
 * service whether that permission is allowed for the container's tokens.
 */
using Honeycomb.Core.Registration;
using Honeycomb.Sdk.v1_0;
using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;
using Honeycomb.Sdk.v1_0.Adapter.View;
using Honeycomb.Sdk.v1_0.Adapter.View.Security;
using Microsoft.Practices.ObjectBuilder2;
using Microsoft.Practices.Unity;
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Threading.Tasks;

namespace Honeycomb.Core
{
    public static class Core
    {
        /// <summary>
        /// With no path given, the method uses an Adapters folder beside the executing assembly;
        /// i_Extension is a search pattern matched at any depth below that folder. A failing file
        /// does not stop the loop, so later files are still tried and the container is still
        /// initialized before any error is raised.
        /// </summary>
        public static void AutoRegister(
            IUnityContainer i_UnityContainer,
            Action<string> i_CompositionAction = null,
            string i_Path = null,
            string i_Extension = "*.dll",
            IProgress<IProgressProvider> i_Progress = null
            )
        {
            if (String.IsNullOrEmpty(i_Path))
                i_Path = Path.Combine(Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location), "Adapters");
            else if (null == i_Path)
                throw new Exception("**Honeycomb:: Execution path is empty or does not exist!");

            // This check comes after the path default, so a null container fails before any file
            // is loaded.
            if (null == i_UnityContainer)
                throw new Exception("**Honeycomb:: UnityContainer is null or does not exist!");

            Dictionary<string, ExceptionContainer> l_Exceptions = new Dictionary<string, ExceptionContainer>();

            // A missing folder is not an error: the file loop is skipped and the container is
            // still initialized.
            if (Directory.Exists(i_Path))
            {
                var l_Directories = Directory.GetFiles(i_Path, i_Extension, SearchOption.AllDirectories);

                // The progress counters are static and shared, so each call overwrites the total,
                // the position and the reporter left by a previous call.
                ProgressProvider.Total = l_Directories.Length;
                ProgressProvider.Current = 0;
                ProgressProvider.Provider = i_Progress;
                
                // Each entry is a full file path returned by GetFiles.
                foreach (string l_Directory in l_Directories)
                {
                    try
                    {
                        // load main DLLs
                        var l_Assembly = Assembly.LoadFile(l_Directory);
                        Register.Load<IAdapter>(i_UnityContainer, l_Assembly, i_CompositionAction, i_Progress);
                    }
                    catch (Exception l_Exception)
                    {
                        var l_ErrorMessage = "";
                        l_ErrorMessage += String.Format("**Honeycomb:: Error occurred during load of ({0})\n **Details:", Path.GetFileName(l_Directory));

                        var l_ReflectionTypeLoadException = l_Exception as ReflectionTypeLoadException;
                        if (null != l_ReflectionTypeLoadException)
                        {
                            var l_LoaderExceptions = l_ReflectionTypeLoadException.LoaderExceptions;
                            // Aggregate starts from the header and appends one indented line per
                            // loader exception; two failed types in Foo.dll give the header
                            // followed by two lines, each starting with a newline and four spaces.
                            l_ErrorMessage = l_LoaderExceptions.Aggregate(l_ErrorMessage, (i_Current, i_LoaderException) => i_Current + String.Format("\n    {0}", i_LoaderException.Message));

                            // The key is the full path, and GetFiles returns each path once, so
                            // Add meets no duplicate key within one call.
                            l_Exceptions.Add(l_Directory, new ExceptionContainer
                            {
                                Message = l_ErrorMessage,
                                Exception = l_Exception
                            }
                                );
                        }
                    }
                }
            }
            // This runs after every file has been tried and before the collected errors are
            // thrown, so the container is initialized even when the call ends in an exception.
            Register.InitializeContainer(i_UnityContainer);
            
            if (l_Exceptions.Any())
            {
                var l_Message = "The following extension(s) are not compatible with your application:";
                // The summary lists only file names; the per-file details travel in Messages and
                // the original exceptions in Exceptions.
                l_Exceptions.ForEach(i_X => l_Message += "\n\t" + Path.GetFileName(i_X.Key));
                throw new AdapterLoadException(l_Message)
                {
                    Messages = l_Exceptions.Select(i_X => i_X.Value.Message),
                    Exceptions = l_Exceptions.Select(i_X => i_X.Value.Exception).ToList()
                };
            }
        }

        /// <summary>
        /// Calls i_ViewConstructorAction for each tab view that either carries no IViewScope
        /// constraint or passes WithinPermissionLimits; nothing is called when there are no view
        /// adapters.
        /// </summary>
        public static void InitializePermisionBasedTabs(this IHoneycombContainer i_Container, Action<ITabView> i_ViewConstructorAction)
        {
            if (null == i_Container.Adapters || !i_Container.Adapters.Any() || !i_Container.Adapters.OfType<IAdapterView>().Any())
                return;
            
            i_Container.Views.ForEach(i_X =>
            {
                var matche = i_X.Views.OfType<ITabView>();
                foreach (var m in matche)
                {
                    // no constraint set on this.
                    if (!(m is IViewScope))
                    {
                        i_ViewConstructorAction(m);
                        continue;
                    }

                    // check to see if within limits.
                    if (WithinPermissionLimits(i_Container, m))
                    {
                        i_ViewConstructorAction(m);
                    }
                }
            });
        }

        /// <summary>
        /// Returns the result of the first service and permission pair in the sequence, because
        /// FirstOrDefault stops there, and returns false when there is no security service or no
        /// scoped interface. Each factory's static Get is invoked with two null arguments.
        /// </summary>
        public static Boolean WithinPermissionLimits(IHoneycombContainer i_Container, ITabView i_View)
        {
            return i_Container.Services.OfType<Sdk.v1_0.Adapter.Service.IServiceSecurity>()
                .Select(
                    adapterService =>
                        new
                        {
                            adapterService,
                            types = i_View.GetType().GetInterfaces().Where(i_P => typeof(IViewScope).IsAssignableFrom(i_P) && i_P != typeof(IViewScope))
                        }
                ).SelectMany(
                    t => t.types.Select(type => new { type, generic = typeof(Sdk.v1_0.Adapter.Security.PermissionFactory<>) })
                        .Select(@as => @as.generic.MakeGenericType(@as.type))
                        .Select(specific => specific.InvokeMember("Get", System.Reflection.BindingFlags.InvokeMethod | System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.Static, null, null, new object[2]) as Sdk.v1_0.Adapter.Security.IPermission),
                    (t, permission) =>
                        t.adapterService.IsAllowableActivity(i_Container.SecurityTokens, permission)
                ).FirstOrDefault();
        }
        /// <summary>
        /// Performs the same check, but returns on the first permission found, running
        /// IsAllowableActivity through Task.Run, and returns false when nothing is found to check.
        /// </summary>
        public static async Task<Boolean> WithinPermissionLimitsAsync(IHoneycombContainer i_Container, IViewScope i_View)
        {
            foreach (var l_AdapterService in i_Container.Services.OfType<Sdk.v1_0.Adapter.Service.IServiceSecurity>())
            {
                var l_AdapterService1 = l_AdapterService;
                var l_Types = i_View.GetType().GetInterfaces().Where(i_P => typeof(IViewScope).IsAssignableFrom(i_P) && i_P != typeof(IViewScope));

                foreach (var l_Permission in l_Types.Select(i_Type => new { i_Type, generic = typeof(Sdk.v1_0.Adapter.Security.PermissionFactory<>) })
                    .Select(t => t.generic.MakeGenericType(t.i_Type))
                    .Select(i_Specific => i_Specific.InvokeMember("Get", System.Reflection.BindingFlags.InvokeMethod | System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.Static, null, null, new object[2]) as Sdk.v1_0.Adapter.Security.IPermission))
                {
                    var l_Permission1 = l_Permission;
                    // Returning inside the loop means only the first permission of the first
                    // security service is evaluated.
                    return await Task.Run(() => l_AdapterService1.IsAllowableActivity(i_Container.SecurityTokens, l_Permission1));
                }
            }

            return false;
        }
    }
}
