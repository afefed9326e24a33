/*
 * Obsolete helper that drives view models from a view's State. ResolveLazyLoading sets State to
 * Loaded up front unless lazy loading is on, and wires unload hooks. When State changes,
 * ResolvePropertyChanged dispatches to LoadViewModel or UnloadViewModel, which create or reuse the
 * DataContext through the v4_0 ViewModelFactory and call Load or UnLoad on it. Both then cascade
 * the same state to child ViewBase controls. Logger, mediator and dispatcher helper are resolved
 * lazily and shared statically.
 */
using System;

using Cannoli.Base;
using Cannoli.Infrastructure.Logger;
using Cannoli.Interfaces;
using Cannoli.Interfaces.Enums;
using Cannoli.Threading.Dispatcher;
using Cannoli.Threading.Mediator;
using CommonServiceLocator;

namespace Cannoli.Helpers
{
    /// <summary>
    /// This helper contains all shared methods associated to the actual
    /// View Implementation, mainly Resolving the ViewModels.
    /// </summary>
    [Obsolete("Use Cannoli.v4_0.Helpers.ViewHelper instead")]
    public class ViewHelper : IDisposable
    {
        #region Fields

        /// <summary>
        /// Static caches shared by every caller, filled on first access by the properties below.
        /// </summary>
        private static ILogger _logger;
        private static IMediator _mediator;
        private static IDispatcherHelper _dispatcherHelper;

        #endregion Fields

        #region Properties

        protected static ILogger Logger
        {
            get { return _logger ?? (_logger = ServiceLocator.Current.GetInstance<ILogger>()); }
        }

        private static IMediator Mediator
        {
            get { return _mediator ?? (_mediator = ServiceLocator.Current.GetInstance<IMediator>()); }
        }

        private static IDispatcherHelper DispatcherHelper
        {
            get { return _dispatcherHelper ?? (_dispatcherHelper = ServiceLocator.Current.GetInstance<IDispatcherHelper>()); }
        }

        #endregion Properties

        #region Load / UnLoad Lazy Loading Methods

        /// <summary>
        /// Does nothing in the designer unless i_IsUnitTest is true. A null i_Settings is replaced
        /// by the ICoreSettings registered in ServiceLocator. With lazy loading off the view goes
        /// straight to Loaded; with it on, State is left for other code to set. Unload hooks are
        /// attached in both cases.
        /// </summary>
        public static void ResolveLazyLoading(ICoreSettings i_Settings, System.Windows.FrameworkElement i_MvvmControl, bool i_IsUnitTest = false)
        {
            if (i_IsUnitTest || !SimpleViewModelBase.IsInDesignModeStatic)
            {
                if (i_Settings == null)
                { i_Settings = ServiceLocator.Current.GetInstance<ICoreSettings>(); }

                if (!i_Settings.IsLazyViewModelLoading)
                    SetViewState(i_MvvmControl, States.Loaded);

                SetUnloadViewState(i_MvvmControl);
            }
        }

        /// <summary>
        /// Applies the state to whichever of ViewBase or WindowViewBase the control is; any other
        /// FrameworkElement is left untouched.
        /// </summary>
        private static void SetViewState(System.Windows.FrameworkElement i_MvvmControl, States i_LoadState)
        {
            ViewBase view = i_MvvmControl as ViewBase;

            if (view != null)
                view.State = i_LoadState;

            WindowViewBase window = i_MvvmControl as WindowViewBase;

            if (window != null)
                window.State = i_LoadState;
        }

        /// <summary>
        /// Each call adds another handler, so wiring the same control twice runs the unload path
        /// twice.
        /// </summary>
        private static void SetUnloadViewState(System.Windows.FrameworkElement i_MvvmControl)
        {
            ViewBase view = i_MvvmControl as ViewBase;

            if (view != null)
            { view.Unloaded += ViewOnUnloaded; }

            WindowViewBase window = i_MvvmControl as WindowViewBase;

            if (window != null)
            {
                window.Closing += (i_Sender, i_Args) => DispatcherHelper.Invoke(() => window.State = States.Unloaded);
            }
        }

        private static void ViewOnUnloaded(object i_Sender, System.Windows.RoutedEventArgs i_RoutedEventArgs)
        {
            ViewBase view = i_Sender as ViewBase;

            if (view != null)
            {
                // Views flagged PreventUnload keep their current State when removed from the tree.
                if (!view.PreventUnload)
                    DispatcherHelper.Invoke(() => view.State = States.Unloaded);
            }
        }

        public static void ResolvePropertyChanged(System.Windows.DependencyPropertyChangedEventArgs i_DependencyPropertyChangedEventArgs, System.Windows.FrameworkElement i_MvvmControl)
        {
            // DependencyProperty.ToString returns the property name, so only changes of the
            // property named State pass this check.
            String MethodName = i_DependencyPropertyChangedEventArgs.Property.ToString();

            if (MethodName != "State")
                return;

            // Enum values stringify to their member name; any State other than Loaded or Unloaded
            // is ignored.
            switch (i_DependencyPropertyChangedEventArgs.NewValue.ToString())
            {
                case ("Loaded"):
                    LoadViewModel(i_MvvmControl);
                    break;
                case ("Unloaded"):
                    UnloadViewModel(i_MvvmControl);
                    break;
            }
        }

        public static void LoadViewModel(System.Windows.FrameworkElement i_MvvmControl)
        {
            var viewModelType = GetViewModelType(i_MvvmControl);

            if (viewModelType != null)
            {
                // An empty name means an unshared view model, since the factory treats null or
                // empty as no cache key. Only ViewBase supplies a name, so windows never use the
                // shared cache.
                string sharedInstanceViewModelName = "";

                ViewBase view = i_MvvmControl as ViewBase;

                if (view != null)
                {
                    sharedInstanceViewModelName = view.SharedInstanceViewModelName;
                }

                // An existing DataContext is kept, so a view loaded again after Unloaded reuses
                // its view model and only Load is called again.
                if (i_MvvmControl.DataContext == null)
                { i_MvvmControl.DataContext = v4_0.Helpers.ViewModelFactory.ConstructViewModel(viewModelType, sharedInstanceViewModelName); }

                var viewStatusAwareViewModel = i_MvvmControl.DataContext as IViewStatusAware;
                if (viewStatusAwareViewModel != null)
                    viewStatusAwareViewModel.Load();
            }

            // Runs even when the control has no view model type, so children still load.
            RaiseChangeEventOnLogicalChildren(i_MvvmControl, States.Loaded);
        }

        /// <summary>
        /// Returns null for controls that are neither kind; if one matched both, the window result
        /// would win because it is assigned last.
        /// </summary>
        private static Type GetViewModelType(System.Windows.FrameworkElement i_MvvmControl)
        {
            Type viewModelType = null;

            ViewBase view = i_MvvmControl as ViewBase;

            if (view != null)
                viewModelType = view.GetIViewModelType();

            WindowViewBase window = i_MvvmControl as WindowViewBase;

            if (window != null)
                viewModelType = window.GetIViewModelType();

            return viewModelType;
        }

        /// <summary>
        /// The DataContext is not cleared here; it stays for a later LoadViewModel.
        /// </summary>
        public static void UnloadViewModel(System.Windows.FrameworkElement i_MvvmControl)
        {
            var viewStatusAwareViewModel = i_MvvmControl.DataContext as IViewStatusAware;

            if (viewStatusAwareViewModel != null)
                viewStatusAwareViewModel.UnLoad();

            RaiseChangeEventOnLogicalChildren(i_MvvmControl, States.Unloaded);
        }

        public static void RaiseChangeEventOnLogicalChildren(System.Windows.DependencyObject i_DependencyObject, States i_State)
        {
            var logicalChildren = WpfTreeUtilities.FindLogicalChildren<ViewBase>(i_DependencyObject);
            if (logicalChildren == null)
                return;

            foreach (var viewContent in logicalChildren)
            {
                // Children already in the target state are skipped, so a repeated cascade does not
                // link them again.
                if (viewContent.State == i_State)
                    continue;

                switch (i_State)
                {
                    case States.Loaded:
                        // IsManualLoad children are never switched to Loaded by a parent cascade.
                        if (viewContent.IsManualLoad)
                            continue;

                        viewContent.State = i_State;

                        var viewStatusAware = viewContent.DataContext as IViewStatusAware;
                        if (viewStatusAware != null)
                        {
                            // Links the child view model to this parent object in the mediator;
                            // the DataContext is read after State is set, so one attached by that
                            // assignment is the one linked.
                            Mediator.CreateChildRelationship(i_DependencyObject,
                            viewStatusAware);
                        }
                        break;
                    case States.Unloaded:
                        // Children whose DataContext is not IViewStatusAware keep their current
                        // State on unload.
                        var unloadViewStatusAware = viewContent.DataContext as IViewStatusAware;
                        if (unloadViewStatusAware != null)
                        {
                            Mediator.DestroyChildRelationship(i_DependencyObject,
                                unloadViewStatusAware);
                            viewContent.State = i_State;
                        }
                        break;
                }
            }
        }

        #endregion Load / UnLoad Lazy Loading Methods

        #region IDisposable

        ~ViewHelper()
        {
            Dispose();
        }

        public void Dispose()
        {
            if (Mediator != null)
                Mediator.UnRegisterInstance<ViewHelper>(this);
        }

        #endregion IDisposable
    }
}
