/*
 * Finds types marked with the Unity attribute in the assemblies on a directory listing or an
 * explicit path list, and then in the entry EXE, and registers them in a Unity container. It can
 * also clear the instances that registered lifetime managers hold. AutoRegister loads each path,
 * wraps every type in a TypeContainer with its source path, and passes the whole collection to
 * RegisterUnityTypes. That method reads each type's attribute and either registers the class as
 * itself or maps a marked interface to a concrete implementer found in the same collection, using
 * IsAssignableToGenericType for open generics. Failures for an assembly or a type are traced and
 * skipped rather than thrown.
 */
namespace Cannoli.UnityBootstrap
{
    using System;
    using System.Collections.Concurrent;
    using System.Collections.Generic;
    using System.Diagnostics;
    using System.IO;
    using System.Linq;
    using System.Reflection;
    using System.Threading.Tasks;

    using Microsoft.Practices.ObjectBuilder2;
    using Microsoft.Practices.Unity;

    // ReSharper disable once CheckNamespace
    /// <summary>
    /// Utility class for autobootstrapping Unity with .NET and attributes. Please see the documentation for more details
    /// </summary>
    public class Bootstrap
    {
        /// <summary>
        /// Do the work of scanning DLLs in the bin\ directory for types that have the Unity attribute
        /// </summary>
        /// <param name="i_Container">Unity Container to use</param>
        /// <param name="i_DefaultPath">Path that we will scan for DLLs. This defaults to AppDomain.CurrentDomain.BaseDirectory</param>
        /// <param name="i_FilePattern">The filter for the DLL file patterns we will look at when scanning. This is defaulted to *.dll</param>
        /// <param name="i_ScanList">Scan Path strings</param>
        /// <param name="i_ParallelInitialization">Whether we will initialize the assemblies in parallel</param>
        public static void AutoRegister
        (
            IUnityContainer i_Container,
            string i_DefaultPath = "",
            string i_FilePattern = "*.dll",
            IEnumerable<string> i_ScanList = null,
            bool i_ParallelInitialization = false
        )
        {
            // Both null and empty fall back to the application base directory, so a caller cannot
            // ask for an empty path here.
            if (string.IsNullOrEmpty(i_DefaultPath))
            {
                i_DefaultPath = AppDomain.CurrentDomain.BaseDirectory;
            }

            // Only null is replaced; an empty pattern is passed on to Directory.GetFiles
            // unchanged.
            string filePattern = i_FilePattern ?? "*.dll";

            List<string> paths;

            // A supplied list replaces the directory scan entirely, so i_DefaultPath and the file
            // pattern are then ignored.
            if (i_ScanList != null)
            {
                Trace.WriteLine("UnityInitialize Using Custom List");
                paths = i_ScanList.ToList();
            }
            else
            {
                Trace.WriteLine(string.Format("UnityInitialize Scanning Directory: {0}", i_DefaultPath));
                // GetFiles searches only the top directory, not subfolders. It is outside the try
                // blocks, so a missing directory throws out of AutoRegister.
                paths = Directory.GetFiles(i_DefaultPath, filePattern).ToList();
            }

            if (i_ParallelInitialization)
            {
                // Several threads add to this collection at once, which is why it is a concurrent
                // bag; its enumeration order is not fixed, and that order matters later for
                // choosing interface implementers.
                var types = new ConcurrentBag<TypeContainer>();

                Parallel.ForEach(
                    paths,
                    i_AssemblyFilename =>
                    {
                        string dllName = Path.GetFileName(i_AssemblyFilename);

                        try
                        {
                            Assembly asm = Assembly.LoadFrom(i_AssemblyFilename);
                            Trace.WriteLine(string.Format("UnityInitialize Scanning DLL: {0}", dllName));

                            // If GetTypes throws, nothing from this assembly has been added yet,
                            // so a partly loadable DLL contributes no types at all.
                            asm.GetTypes().ForEach(i_T => types.Add(new TypeContainer(i_T, i_AssemblyFilename)));
                        }
                        catch (ReflectionTypeLoadException rtlex)
                        {
                            // The loader exceptions usually name the dependency that failed to
                            // resolve, so each one is traced after the summary line.
                            Trace.TraceError("Skipped DLL: {0} ({1})\n{2}", dllName, rtlex.Message, rtlex);
                            foreach (Exception ex in rtlex.LoaderExceptions)
                            {
                                Trace.TraceError("Inner exception: {0}", ex.Message);
                            }
                        }
                        catch (Exception ex)
                        {
                            Trace.TraceError("Skipped DLL: {0} ({1})\n{2}", dllName, ex.Message, ex);
                        }
                    });

                // The parallel flag is passed on, so registration also runs on multiple threads in
                // this mode.
                RegisterUnityTypes(i_Container, types, i_ParallelInitialization);
            }
            else
            {
                var types = new List<TypeContainer>();

                foreach (string assemblyFilename in paths)
                {
                    string dllName = Path.GetFileName(assemblyFilename);

                    try
                    {
                        Assembly asm = Assembly.LoadFrom(assemblyFilename);
                        Trace.WriteLine(string.Format("UnityInitialize Scanning DLL: {0}", dllName));

                        asm.GetTypes().ForEach(i_T => types.Add(new TypeContainer(i_T, assemblyFilename)));
                    }
                    catch (ReflectionTypeLoadException rtlex)
                    {
                        Trace.TraceError("Skipped DLL: {0} ({1})\n{2}", dllName, rtlex.Message, rtlex);
                        foreach (Exception ex in rtlex.LoaderExceptions)
                        {
                            Trace.TraceError("Inner exception: {0}", ex.Message);
                        }
                    }
                    catch (Exception ex)
                    {
                        Trace.TraceError("Skipped DLL: {0} ({1})\n{2}", dllName, ex.Message, ex);
                    }
                }

                RegisterUnityTypes(i_Container, types, i_ParallelInitialization);
            }

            // GetEntryAssembly can be null, for example when the process was started from
            // unmanaged code. In that case only the scanned DLLs are registered.
            if (Assembly.GetEntryAssembly() != null)
            {
                // We're not a service, so scan the EXE too
                string exeName = Assembly.GetEntryAssembly().Location;

                try
                {
                    Assembly asm = Assembly.LoadFrom(exeName);
                    Trace.WriteLine(string.Format("UnityInitialize Scanning EXE: {0}", exeName));

                    // The EXE's types form a separate batch. An interface marked in a DLL
                    // therefore cannot be mapped to an implementer that exists only in the EXE,
                    // and the reverse also holds, because candidates are searched only within the
                    // batch passed in.
                    RegisterUnityTypes(i_Container, asm.GetTypes().Select(i_X => new TypeContainer(i_X, exeName)).ToList(), i_ParallelInitialization);
                }
                catch (Exception ex)
                {
                    // Unlike the DLL loop, this single catch does not list loader exceptions, so a
                    // ReflectionTypeLoadException from the EXE is traced only with its message and
                    // stack.
                    Trace.TraceError("UnityInitialize Skipped EXE: {0} ({1})\n{2}", exeName, ex.Message, ex);
                }
            }
        }

        /// <summary>
        /// Registers the unity types.
        /// </summary>
        /// <param name="i_UnityContainer">The i unity container.</param>
        /// <param name="i_Types">The i types.</param>
        /// <param name="i_ParallelInitialization">if set to <c>true</c> [i_parallel initialization].</param>
        public static void RegisterUnityTypes(IUnityContainer i_UnityContainer, IEnumerable<TypeContainer> i_Types, bool i_ParallelInitialization)
        {
            // Both branches apply the same rules per type. The parallel one runs them concurrently
            // over i_Types, and this branch returns from the lambda where the sequential branch
            // continues the loop.
            if (i_ParallelInitialization)
            {
                Parallel.ForEach(
                    i_Types,
                    i_ParallelType =>
                    {
                        try
                        {
                            Type type = i_ParallelType.Type;
                            // With inherit set to true and no AttributeUsage on Unity, a class
                            // whose base class carries the attribute counts as marked too, with
                            // the base class's settings.
                            var types = type.GetCustomAttributes(typeof(Unity), true);
                            if (types.Length == 0)
                            {
                                return;
                            }

                            // Only the first attribute returned is used if several are found.
                            var u = types[0] as Unity;
                            if (u == null)
                            {
                                return;
                            }

                            // Ignored is the only behaviour that prevents registration;
                            // AutoRegister and AutoRegisterProtected register the same way and
                            // differ only when clearing instances.
                            if (u.Behavior == UnityBehavior.Ignored)
                            {
                                return;
                            }

                            // There is no default branch, so any other UnityType value registers
                            // nothing.
                            switch (u.Type)
                            {
                                case UnityType.Class:
                                    try
                                    {
                                        // This registers the type under itself with the lifetime
                                        // manager built from the attribute. A marked class is
                                        // therefore resolvable by its own type, not by its
                                        // interfaces.
                                        i_UnityContainer.RegisterType(type, u.GetLifetimeManager());
                                        Trace.WriteLine(string.Format("Registered UnityClass: {0}", type.Name));
                                    }
                                    catch (Exception ex)
                                    {
                                        Trace.TraceError(string.Format("FAILED to register UnityClass: {0}\n{1}", type.Name, ex));
                                    }

                                    break;

                                case UnityType.Interface:
                                    // Candidates are concrete, non-interface, non-abstract types
                                    // other than the interface itself, found in the same batch.
                                    // The generic check is needed for open definitions: if
                                    // IRepo<T> is marked, IsAssignableFrom is false for OrderRepo
                                    // : IRepo<Order>, but its interface's generic definition
                                    // equals IRepo<>. The query is lazy and rescans the whole
                                    // batch for each marked interface.
                                    IEnumerable<TypeContainer> mapTypes = i_Types.Where(i_Type => (type.IsAssignableFrom(i_Type.Type) || IsAssignableToGenericType(i_Type.Type, type)) && i_Type.Type != type && !i_Type.Type.IsInterface && !i_Type.Type.IsAbstract);

                                    foreach (TypeContainer mapType in mapTypes)
                                    {
                                        try
                                        {
                                            // Any existing registration of the interface's full
                                            // name stops further mapping. The first implementer in
                                            // enumeration order wins and the rest are skipped
                                            // silently, and a registration made by other code
                                            // before AutoRegister also blocks this one.
                                            if (i_UnityContainer.Registrations.Any(i_X => i_X.RegisteredType.FullName == type.FullName))
                                            {
                                                // Already registered as HAS to be unique
                                                continue;
                                            }

                                            // The mapping is registered without a name, as the
                                            // default registration for the interface.
                                            i_UnityContainer.RegisterType(type, mapType.Type, u.GetLifetimeManager());
                                            Trace.WriteLine(string.Format("Registered UnityInterface: {0} => {1}", type.Name, mapType.Type.Name));
                                        }
                                        catch (Exception ex)
                                        {
                                            Trace.TraceError(string.Format("FAILED to register UnityInterface: {0} => {1}\n{2}", type.Name, mapType.Type.Name, ex));
                                        }
                                    }

                                    break;
                            }
                        }
                        catch (ReflectionTypeLoadException rttex)
                        {
                            // Loader exceptions are traced one by one so that a missing dependency
                            // of the attribute or type can be identified.
                            Trace.TraceError(string.Format("Unable to register type '{0}'", i_ParallelType.Type.Name));
                            foreach (Exception ex in rttex.LoaderExceptions)
                            {
                                Trace.TraceError(string.Format("Inner exception: {0}", ex));
                            }
                        }
                        catch (Exception ex)
                        {
                            // Any other failure while reading the attribute or registering is
                            // traced, and the remaining types are still processed.
                            Trace.TraceError(string.Format("Skipped loading type '{0}'\n{1}. Try updating your app.config redirects", i_ParallelType.Type.Name, ex));
                        }
                    });
            }
            else
            {
                // The sequential branch processes types in the order of i_Types, so for a List
                // built from the DLL loop the first matching implementer comes from the earliest
                // file in the path list.
                foreach (TypeContainer t in i_Types)
                {
                    try
                    {
                        Type type = t.Type;
                        var types = type.GetCustomAttributes(typeof(Unity), true);
                        if (types.Length == 0)
                        {
                            continue;
                        }

                        var u = types[0] as Unity;
                        if (u == null)
                        {
                            continue;
                        }

                        if (u.Behavior == UnityBehavior.Ignored)
                        {
                            continue;
                        }

                        switch (u.Type)
                        {
                            case UnityType.Class:
                                try
                                {
                                    i_UnityContainer.RegisterType(type, u.GetLifetimeManager());
                                    Trace.WriteLine(string.Format("Registered UnityClass: {0}", type.Name));
                                }
                                catch (Exception ex)
                                {
                                    Trace.TraceError(string.Format("FAILED to register UnityClass: {0}\n{1}", type.Name, ex));
                                }

                                break;

                            case UnityType.Interface:
                                // Same candidate rule as the parallel branch; for each marked
                                // interface the whole i_Types sequence is enumerated again.
                                IEnumerable<TypeContainer> mapTypes = i_Types.Where(i_Type => (type.IsAssignableFrom(i_Type.Type) || IsAssignableToGenericType(i_Type.Type, type)) && i_Type.Type != type && !i_Type.Type.IsInterface && !i_Type.Type.IsAbstract);

                                foreach (TypeContainer mapType in mapTypes)
                                {
                                    try
                                    {
                                        if (i_UnityContainer.Registrations.Any(i_X => i_X.RegisteredType.FullName == type.FullName))
                                        {
                                            // Already registered as HAS to be unique
                                            continue;
                                        }

                                        i_UnityContainer.RegisterType(type, mapType.Type, u.GetLifetimeManager());
                                        // Unlike the parallel branch, the success trace here also
                                        // names the implementer's source path, which helps when
                                        // the same interface has implementers in several DLLs.
                                        Trace.WriteLine(string.Format("Registered UnityInterface: {0} => {1} from {2}", type.Name, mapType.Type.Name, mapType.Source));
                                    }
                                    catch (Exception ex)
                                    {
                                        Trace.TraceError(string.Format("FAILED to register UnityInterface: {0} => {1}\n{2}", type.Name, mapType.Type.Name, ex));
                                    }
                                }

                                break;
                        }
                    }
                    catch (ReflectionTypeLoadException rttex)
                    {
                        Trace.TraceError(string.Format("Unable to register type '{0}'", t.Type.Name));
                        foreach (Exception ex in rttex.LoaderExceptions)
                        {
                            Trace.TraceError(string.Format("Inner exception: {0}", ex));
                        }
                    }
                    catch (Exception ex)
                    {
                        Trace.TraceError(string.Format("Skipped loading type '{0}'\n{1}. Try updating your app.config redirects", t.Type.Name, ex));
                    }
                }
            }
        }

        /// <summary>
        /// Checks to see if a type implements a generic type (e.g. IList&lt;X&gt;)
        /// </summary>
        /// <param name="i_GivenType">The type to check to see if it is assignable to T</param>
        /// <param name="i_GenericType">The generic type to check to see if is assignable/implements</param>
        /// <returns>If type T is assignable to Type G this returns true</returns>
        public static bool IsAssignableToGenericType(Type i_GivenType, Type i_GenericType)
        {
            // GetInterfaces returns interfaces inherited from base types too, so a generic
            // interface anywhere in the hierarchy is found here on the first call.
            foreach (Type it in i_GivenType.GetInterfaces())
            {
                // The comparison is with a generic type definition, so i_GenericType must be open,
                // such as IList<>. A closed type like IList<int> never matches in this method.
                if (it.IsGenericType && it.GetGenericTypeDefinition() == i_GenericType)
                {
                    return true;
                }
            }

            // This handles generic classes, including when i_GivenType is itself a constructed
            // interface of the requested definition.
            if (i_GivenType.IsGenericType && i_GivenType.GetGenericTypeDefinition() == i_GenericType)
            {
                return true;
            }

            // Recursion up the base chain matters for generic base classes. For class A :
            // List<int> and List<>, A fails both checks, and the call for List<int> then matches
            // by definition.
            var baseType = i_GivenType.BaseType;
            // Object and interfaces have no base type, which ends the recursion with false.
            if (baseType == null)
            {
                return false;
            }

            return IsAssignableToGenericType(baseType, i_GenericType);
        }

        /// <summary>
        /// Resets all of the Registered Unity singletons, so a new instance will be created as needed after being reinitialized
        /// </summary>
        /// <param name="i_UnityContainer">The unity container to remove the references from</param>
        /// <param name="i_ClearProtected">
        /// If true then all types registered will be reinitialized, otherwise those registered with LockRegistered will remain
        /// </param>
        public static void ReinitializeRegisteredSingletons(IUnityContainer i_UnityContainer, bool i_ClearProtected = false)
        {
            // This visits every registration, including the container's own and those made by
            // other code. Registrations whose type lacks the Unity attribute are left alone by the
            // private overload.
            foreach (var registration in i_UnityContainer.Registrations)
            {
                RemoveRegistration(registration, i_ClearProtected);
            }
        }

        /// <summary>
        /// Resets a Registered Unity singletons, so a new instance will be created as needed after being reinitialized
        /// </summary>
        /// <param name="i_UnityContainer">The unity container to remove the references from</param>
        /// <param name="i_ClearProtected">
        /// If true then all types registered will be reinitialized, otherwise those registered with LockRegistered will remain
        /// </param>
        /// <param name="i_Registration">The registration to remove</param>
        public static void RemoveRegistration(UnityContainer i_UnityContainer, bool i_ClearProtected, Type i_Registration)
        {
            // FirstOrDefault yields null when the type is not registered, and the private overload
            // ignores null. If the type has several named registrations, only the first one listed
            // is reset.
            RemoveRegistration(i_UnityContainer.Registrations.FirstOrDefault(i_X => i_X.RegisteredType == i_Registration), i_ClearProtected);
        }

        /// <summary>
        /// Removes the registration.
        /// </summary>
        /// <param name="i_Registration">The i registration.</param>
        /// <param name="i_ClearProtected">if set to <c>true</c> [i_clear protected].</param>
        private static void RemoveRegistration(ContainerRegistration i_Registration, bool i_ClearProtected)
        {
            // Null comes from the public overload when no registration matched, and it makes this
            // a no-op.
            if (i_Registration != null)
            {
                try
                {
                    // The attribute is read from the registered type. For an interface mapping
                    // that is the interface, so the implementer's own attribute settings do not
                    // decide whether it is cleared.
                    var values = i_Registration.RegisteredType.GetCustomAttributes(typeof(Unity), true);
                    if (values.Length == 0)
                    {
                        return;
                    }

                    var u = values[0] as Unity;
                    if (u == null)
                    {
                        return;
                    }

                    // Protected registrations survive a reset unless the caller passes
                    // i_ClearProtected as true.
                    if (!i_ClearProtected && u.Behavior == UnityBehavior.AutoRegisterProtected)
                    {
                        return;
                    }

                    // RemoveValue drops whatever instance the lifetime manager holds, so the next
                    // resolve builds a new one. A transient manager stores no instance, so this
                    // has no lasting effect for it.
                    i_Registration.LifetimeManager.RemoveValue();
                    Trace.WriteLine(string.Format("Unity Removed Value: {0} - {1} => {2}", i_Registration.Name, i_Registration.RegisteredType, i_Registration.MappedToType));
                }
                catch (Exception ex)
                {
                    // The exception is traced, not rethrown, so ReinitializeRegisteredSingletons
                    // goes on with the remaining registrations.
                    Trace.TraceError(string.Format("FAILED to Remove Value: {0} - {1} => {2}\n{3}", i_Registration.Name, i_Registration.RegisteredType, i_Registration.MappedToType, ex));
                }
            }
        }
    }
}
