using System;
using System.ComponentModel;
using System.Windows;
using Cannoli.v5_0.Base.Utilities;
using Cannoli.v5_0.Base.Views;
using Cannoli.v5_0.Interfaces;
using Cannoli.v5_0.Interfaces.Enums;
using Cannoli.v5_0.Interfaces.ViewModels;
using CommonServiceLocator;

namespace Cannoli.v5_0.Helpers
{
    /// <summary>
    /// ViewHelper
    /// </summary>
    public class ViewHelper : IDisposable
    {
        // ReSharper disable once InconsistentNaming
        private static ILogger _logger;
        // ReSharper disable once InconsistentNaming
        private static IMediator _mediator;
        // ReSharper disable once InconsistentNaming
        private static IDispatcherHelper _dispatcherHelper;

        /// <summary>
        /// The logger
        /// </summary>
        protected static ILogger Logger
        {
            // Resolved on first use and cached for the process, so the service locator must be
            // configured before that.
            get { return _logger ?? (_logger = ServiceLocator.Current.GetInstance<ILogger>()); }
        }

        private static IMediator Mediator
        {
            get
            {
                return _mediator ?? (_mediator = ServiceLocator.Current.GetInstance<IMediator>());
            }
        }

        private static IDispatcherHelper DispatcherHelper
        {
            get
            {
                return _dispatcherHelper ?? (_dispatcherHelper = ServiceLocator.Current.GetInstance<IDispatcherHelper>());
            }
        }

        #region Resolvers

        /// <summary>
        /// Resolves the lazy loading.
        /// </summary>
        /// <param name="i_Settings">The settings.</param>
        /// <param name="i_MvvmControl">The MVVM control.</param>
        /// <param name="i_IsUnitTest">if set to <c>true</c> [is unit test].</param>
        public static void ResolveLazyLoading(ICoreSettings i_Settings, FrameworkElement i_MvvmControl, bool i_IsUnitTest = false)
        {
            // In the designer nothing is wired up unless the unit-test flag is set. This keeps the
            // designer away from the container.
            if (i_IsUnitTest ||
                !Designer.IsInDesignModeStatic)
            {
                // ReSharper disable InconsistentNaming
                if (i_Settings == null)
                    i_Settings = ServiceLocator.Current.GetInstance<ICoreSettings>();

                // With lazy loading off, the view is marked Loaded at once. Otherwise it stays in
                // its current state until State is set elsewhere.
                if (i_Settings.IsLazyViewModelLoading == false)
                {
                    SetViewState(i_MvvmControl, States.Loaded);
                }
                // ReSharper restore InconsistentNaming
                SetUnloadViewState(i_MvvmControl);
            }
        }

        /// <summary>
        /// Sets the state of the view.
        /// </summary>
        /// <param name="i_MvvmControl">The MVVM control.</param>
        /// <param name="i_LoadState">State of the load.</param>
        private static void SetViewState(FrameworkElement i_MvvmControl, States i_LoadState)
        {
            // The two checks run independently. A control of either type gets the state.
            var viewControl = i_MvvmControl as ViewBase;
            if (viewControl != null)
            {
                viewControl.State = i_LoadState;
            }

            var windowControl = i_MvvmControl as WindowViewBase;
            if (windowControl != null)
            {
                windowControl.State = i_LoadState;
            }
        }

        /// <summary>
        /// Sets the state of the unload view.
        /// </summary>
        /// <param name="i_MvvmControl">The i_ MVVM control.</param>
        private static void SetUnloadViewState(FrameworkElement i_MvvmControl)
        {
            var viewControl = i_MvvmControl as ViewBase;
            if (viewControl != null)
            {
                // The handler is static, so no helper instance is held. Each call adds another
                // subscription, so calling this twice runs the handler twice.
                viewControl.Unloaded += ViewOnUnloaded;
            }

            var window = i_MvvmControl as WindowViewBase;
            if (window != null)
            {
                // Windows use Closing rather than Unloaded. The state change is sent through the
                // dispatcher.
                window.Closing +=
                    (i_Sender, i_Args) =>
                    DispatcherHelper.Invoke(() => window.State = States.Unloaded);
            }
        }

        /// <summary>
        /// Handles the Unloaded event of the ViewOnUnloaded control.
        /// </summary>
        /// <param name="i_Sender">The source of the event.</param>
        /// <param name="i_RoutedEventArgs">The <see cref="RoutedEventArgs"/> instance containing the event data.</param>
        private static void ViewOnUnloaded(Object i_Sender, RoutedEventArgs i_RoutedEventArgs)
        {
            var view = i_Sender as ViewBase;

            // A view with PreventUnload keeps its view model loaded when it leaves the tree.
            if (view != null && !view.PreventUnload)
            {
                DispatcherHelper.Invoke(() => view.State = States.Unloaded);
            }
        }


        /// <summary>
        /// Resolves the state of all.
        /// </summary>
        /// <param name="i_DependencyPropertyChangedEventArgs">The i_ dependency property changed event args.</param>
        /// <param name="i_MvvmControl">The i_ MVVM control.</param>
        public static void ResolvePropertyChanged(DependencyPropertyChangedEventArgs i_DependencyPropertyChangedEventArgs, FrameworkElement i_MvvmControl)
        {
            // Matched by name. NewValue of State gives the enum name, so only "Loaded" and
            // "Unloaded" act; other states are ignored.
            string propertyName = i_DependencyPropertyChangedEventArgs.Property.ToString();

            //Now Test the name we are looking for directly
            if (propertyName == "State")
            {
                propertyName = i_DependencyPropertyChangedEventArgs.NewValue.ToString();

                switch (propertyName)
                {
                    case "Loaded":
                        LoadViewModel(i_MvvmControl);
                        break;

                    case "Unloaded":
                        UnloadViewModel(i_MvvmControl);
                        break;

                }
            }
        }
        #endregion

        #region LoadViewModel
        /// <summary>
        /// Loads the view model.
        /// </summary>
        /// <param name="i_MvvmControl">The i_ MVVM control.</param>
        public static void LoadViewModel(FrameworkElement i_MvvmControl)
        {
            // A control with no view model type still passes Loaded on to its child views.
            Type viewModelType = GetViewModelType(i_MvvmControl);
            if (viewModelType != null)
            {
                string sharedInstanceViewModelName = "";
                var viewControl = i_MvvmControl as ViewBase;
                if (viewControl != null)
                {
                    sharedInstanceViewModelName = viewControl.SharedInstanceViewModelName;
                }

                // An existing DataContext, including one inherited from an ancestor, is kept, and
                // nothing new is constructed.
                if (i_MvvmControl.DataContext == null)
                {
                    i_MvvmControl.DataContext = ViewModelFactory.ConstructViewModel(viewModelType, sharedInstanceViewModelName);
                }

                var viewmodel = i_MvvmControl.DataContext as IViewStatusAware;
                if (viewmodel != null)
                {
                    // Load runs on every Loaded transition, including for shared or reused view
                    // models.
                    viewmodel.Load();
                }
            }

            RaiseChangeEventOnLogicalChildren(i_MvvmControl, States.Loaded);
        }

        private static Type GetViewModelType(FrameworkElement i_MvvmControl)
        {
            Type viewModelType = null;

            //Handle the custom controls for ViewModel Loading
            var viewControl = i_MvvmControl as ViewBase;
            if (viewControl != null)
            {
                // If the control matches both types, the WindowViewBase result wins.
                viewModelType = viewControl.GetIViewModelType();
            }
            var windowControl = i_MvvmControl as WindowViewBase;
            if (windowControl != null)
            {
                viewModelType = windowControl.GetIViewModelType();
            }

            return viewModelType;
        }
        #endregion

        #region Unload ViewModel
        /// <summary>
        /// Unloads the view model.
        /// </summary>
        /// <param name="i_MvvmControl">The MVVM control.</param>
        public static void UnloadViewModel(FrameworkElement i_MvvmControl)
        {
            var viewmodel = i_MvvmControl.DataContext as IViewStatusAware;

            if (viewmodel != null)
            {
                // The view model stays as the DataContext after UnLoad, so the next Loaded reuses
                // it.
                viewmodel.UnLoad();
            }

            RaiseChangeEventOnLogicalChildren(i_MvvmControl, States.Unloaded);
        }
        #endregion
        #region Raise Change On Child Window Controls
        /// <summary>
        /// Raises the change event on child controls.
        /// </summary>
        /// <param name="i_DependencyObject">The i_ dependency object.</param>
        /// <param name="i_State">State of the i_.</param>
        public static void RaiseChangeEventOnLogicalChildren(DependencyObject i_DependencyObject, States i_State)
        {
            // Returns every ViewBase at any depth below the object, not only direct children. The
            // list is never null.
            var items = WpfTreeUtilities.FindLogicalChildren<ViewBase>(i_DependencyObject);
            // ReSharper disable PossibleNullReferenceException
            if (items != null)
            {
                foreach (var item in items)
                {
                    if (item.State != i_State)
                    {
                        switch (i_State.ToString())
                        {
                            case "Loaded":
                                //This prevents opening of something we cant open
                                if (!item.IsManualLoad)
                                {
                                    item.State = i_State;
                                    var viewmodel = item.DataContext as IViewStatusAware;
                                    if (viewmodel != null)
                                    {
                                        // A relationship is created only for children whose
                                        // DataContext is IViewStatusAware.
                                        Mediator.CreateChildRelationship(i_DependencyObject, viewmodel);
                                    }
                                }
                                break;

                            case "Unloaded":
                                var viewmodelS = item.DataContext as IViewStatusAware;

                                // A child without an IViewStatusAware DataContext keeps its
                                // current state on unload.
                                if (viewmodelS != null)
                                {
                                    Mediator.DestroyChildRelationship(i_DependencyObject, viewmodelS);
                                    item.State = i_State;
                                }
                                break;
                        }
                    }
                }
            }
        }
        #endregion

        #region Destructor
        /// <summary>
        /// Finalizes an instance of the <see cref="ViewHelper"/> class.
        /// </summary>
        ~ViewHelper()
        {
            Dispose();
        }

        /// <summary>
        /// Performs application-defined tasks associated with freeing, releasing, or resetting unmanaged resources.
        /// </summary>
        public void Dispose()
        {
            Mediator?.UnRegisterInstance(this);
        }
        #endregion
    }
}
