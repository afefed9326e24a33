/*
 * Creates view-model instances through the common service locator. Each attach is logged at trace
 * level, and each failure is logged at fatal level and rethrown wrapped in a new Exception. The
 * three overloads differ in design mode: the generic one returns default, the one taking a design
 * type builds that type by reflection, and the Type-based one returns null. The Type-based
 * overload can also cache an instance under a name in a static dictionary, so callers that pass
 * the same name share one object.
 */
using System;
using System.Collections.Generic;
 using Cannoli.v5_0.Base.Utilities;
 using Cannoli.v5_0.Interfaces;
using CommonServiceLocator;

namespace Cannoli.v5_0.Helpers
{
    /// <summary>
    /// ViewModelFactory
    /// </summary>
    public static class ViewModelFactory
    {
        /// <summary>
        /// Resolved once, when the class is first used, so the service locator must already be
        /// configured before any member of this factory is touched.
        /// </summary>
        private static readonly ILogger _logger = ServiceLocator.Current.GetInstance<ILogger>();
        // ReSharper disable once InconsistentlySynchronizedField
        private static readonly Dictionary<string, object> _sharedModels = new Dictionary<string, object>();

        /// <summary>
        /// Constructs the view model.
        /// </summary>
        public static T ConstructViewModel<T>()
        {
            // Outside the designer T is resolved from the container. In design mode nothing is
            // resolved and default(T) is returned, which is null for reference types.
            if (!Designer.IsInDesignModeStatic)
            {
                try
                {
                    var resolveItem = ServiceLocator.Current.GetInstance<T>();
                    _logger.Trace("Attached ViewModel({0})", resolveItem);
                    return resolveItem;
                }
                catch (Exception exception)
                {
                    // Any resolution failure surfaces as a plain Exception with the original as
                    // its inner exception, so callers cannot catch container-specific exception
                    // types.
                    _logger.Fatal("Error Attaching ViewModel", exception);
                    throw new Exception("Error Attaching ViewModel", exception);
                }
            }
            return default(T);
        }

        /// <summary>
        /// Constructs the view model.
        /// </summary>
        /// <typeparam name="T"></typeparam>
        /// <param name="i_DesignViewModelType">Type of the i_ design view model.</param>
        public static object ConstructViewModel<T>(Type i_DesignViewModelType)
        {
             if (!Designer.IsInDesignModeStatic)
            {
                try
                {
                    var resolveItem = ServiceLocator.Current.GetInstance<T>();
                    _logger.Trace("Attached ViewModel({0})", resolveItem);
                    return resolveItem;
                }
                catch (Exception exception)
                {
                    var message = "Error Attaching ViewModel: " + i_DesignViewModelType;
                    _logger.Fatal(message, exception);
                    throw new Exception(message, exception);
                }
            }
            // Design mode only: the given type is built with Activator, so it needs a public
            // parameterless constructor.
            try
            {
                var resolveItem = Activator.CreateInstance(i_DesignViewModelType);
                _logger.Trace("Attached Design ViewModel({0})", resolveItem);
                return resolveItem;
            }
            catch (Exception exception)
            {
                var message = "Error Constructing DesignViewModel: " + i_DesignViewModelType;
                _logger.Fatal(message, exception);
                throw new Exception(message, exception);
            }
        }

        /// <summary>
        /// Constructs the view model.
        /// </summary>
        /// <param name="i_ViewModelType">Type of the i_ view model.</param>
        /// <param name="i_SharedInstanceViewModelName"></param>
        /// <returns></returns>
        public static object ConstructViewModel(Type i_ViewModelType, string i_SharedInstanceViewModelName = null)
        {
             if (!Designer.IsInDesignModeStatic)
            {
                try
                {
                    object resolveItem;
                    // A null or empty name skips the cache. For example, two views that pass
                    // "Orders" get one instance: the first call resolves and stores it, and the
                    // second reads it back.
                    if (!String.IsNullOrEmpty(i_SharedInstanceViewModelName))
                    {
                        if (_sharedModels.ContainsKey(i_SharedInstanceViewModelName))
                        {
                            resolveItem = _sharedModels[i_SharedInstanceViewModelName];
                        }
                        else
                        {
                            resolveItem = ServiceLocator.Current.GetInstance(i_ViewModelType);
                            // Entries are never removed. A later call with the same name but a
                            // different type still gets the object stored first.
                            _sharedModels[i_SharedInstanceViewModelName] = resolveItem;
                        }
                        _logger.Trace("Attached Named({0}) ViewModel({1})", i_SharedInstanceViewModelName, resolveItem);
                    }
                    else
                    {
                        resolveItem = ServiceLocator.Current.GetInstance(i_ViewModelType);
                        _logger.Trace("Attached ViewModel({0})", resolveItem);
                    }
                    return resolveItem;
                }
                catch (Exception exception)
                {
                    var message = "Error Attaching ViewModel: " + i_ViewModelType;
                    _logger.Fatal(message, exception);
                    throw new Exception(message, exception);
                }
            }
            return null;
        }
    }
}
