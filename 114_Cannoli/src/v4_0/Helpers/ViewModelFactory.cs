/*
 * Builds view models by resolving them from ServiceLocator outside the designer, logging each
 * attach. Any failure is logged as Fatal and wrapped in a new Exception. The Type overload can
 * cache instances by name so several views share one view model. The generic overload with a
 * design type instantiates that type directly when running in the designer.
 */
using System;
using System.Collections.Generic;

using Cannoli.Infrastructure.Logger;
using Cannoli.v4_0.Base;
using CommonServiceLocator;

namespace Cannoli.v4_0.Helpers
{
    public static class ViewModelFactory
    {
        #region Fields

        /// <summary>
        /// Initialized when the class is first used, so ServiceLocator.Current must already provide
        /// an ILogger by then.
        /// </summary>
        private static readonly ILogger _logger = ServiceLocator.Current.GetInstance<ILogger>();
        /// <summary>
        /// Name-keyed cache of shared view models for the whole process; nothing in this class
        /// removes entries.
        /// </summary>
        private static readonly Dictionary<string, Object> _sharedModels = new Dictionary<string, object>();

        #endregion Fields

        /// <summary>
        /// Generic Construct ViewModel: For the MvvmViews which are controlled via ViewHelper.
        /// </summary>
        public static T ConstructViewModel<T>()
        {
            // In the designer no container lookup happens and default(T), which is null for
            // reference types, is returned.
            if (!SimpleViewModelBase.IsInDesignModeStatic)
            {
                try
                {
                    T viewModel = ServiceLocator.Current.GetInstance<T>();
                    _logger.Trace("Attached ViewModel({0})", viewModel);
                    return viewModel;
                }
                catch (Exception i_Exception)
                {
                    // Suppress and Rethrow exception
                    _logger.Fatal("Error Attaching ViewModel", i_Exception);

                    throw new Exception("Error Attaching ViewModel", i_Exception);
                }
            }
            else
                return default(T);
        }

        /// <summary>
        /// At runtime i_DesignViewModelType only appears in the error message; T is what gets
        /// resolved.
        /// </summary>
        public static object ConstructViewModel<T>(Type i_DesignViewModelType)
        {
            if (!SimpleViewModelBase.IsInDesignModeStatic)
            {
                try
                {
                    T viewModel = ServiceLocator.Current.GetInstance<T>();
                    _logger.Trace("Attached ViewModel({0})", viewModel);
                    return viewModel;
                }
                catch (Exception i_Exception)
                {
                    // Suppress and Rethrow exception
                    var message = "Error Attaching ViewModel: " + i_DesignViewModelType;

                    _logger.Fatal(message, i_Exception);

                    throw new Exception(message, i_Exception);
                }
            }
            else
            {
                try
                {
                    // Needs a public parameterless constructor on the design type.
                    var viewModel = Activator.CreateInstance(i_DesignViewModelType);
                    _logger.Trace("Attached Design ViewModel({0})", viewModel);

                    return viewModel;
                }
                catch (Exception i_Exception)
                {
                    // Suppress and Rethrow exception
                    var message = "Error Constructing DesignViewModel: " + i_DesignViewModelType;
                    _logger.Fatal(message, i_Exception);

                    throw new Exception(message, i_Exception);
                }
            }
        }

        public static object ConstructViewModel(Type i_ViewModelType, string i_SharedInstanceViewModelName = null)
        {
            // Designer mode skips all lookups and returns null.
            if (!SimpleViewModelBase.IsInDesignModeStatic)
            {
                try
                {
                    object viewModelObject;

                    // With a null or empty name every call goes to the container and nothing is
                    // cached here.
                    if (!String.IsNullOrEmpty(i_SharedInstanceViewModelName))
                    {
                        // Example: the first call with name Main resolves the type and stores it;
                        // a later call with Main returns that same object even if i_ViewModelType
                        // differs.
                        if (_sharedModels.ContainsKey(i_SharedInstanceViewModelName))
                        { viewModelObject = _sharedModels[i_SharedInstanceViewModelName]; }
                        else
                        {
                            viewModelObject = ServiceLocator.Current.GetInstance(i_ViewModelType);
                            _sharedModels[i_SharedInstanceViewModelName] = viewModelObject;
                        }

                        _logger.Trace("Attached Named({0}) ViewModel({1})", i_SharedInstanceViewModelName, viewModelObject);
                    }
                    else
                    {
                        viewModelObject = ServiceLocator.Current.GetInstance(i_ViewModelType);
                        _logger.Trace("Attached ViewModel({0})", viewModelObject);
                    }
                    return viewModelObject;
                }
                catch (Exception i_Exception)
                {
                    // Suppress and Rethrow exception
                    var message = "Error Attaching ViewModel: " + i_ViewModelType;
                    _logger.Fatal(message, i_Exception);

                    // The wrapper carries the view model type in its message and keeps the
                    // original exception as InnerException.
                    throw new Exception(message, i_Exception);
                }
            }
            else
                return null;
        }
    }
}
