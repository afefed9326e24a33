using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Linq.Expressions;
using System.Windows;

// Helper Class, Do not register this as a view model.
//
// ViewModelBase class is a simple class implementing INotifyPropertyChanged. Created once, it can be serve as a base of any "model" 
// class (such as Bot class for example), with fields that you wish be connected to controls in the View. Properties in the ViewModel class are suitable to bind any Controls  
// Using the IViewModel you can Register with Mediator messaging and on Load and Unload in view
namespace Cannoli.v5_0.Base.ViewModels.Raw {
    /// <summary>
    /// Abstract base adding shared messaging, logging and dispatching, a visual state command, and
    /// Load/UnLoad hooks for lazy loading.
    /// </summary>
    public abstract class NotifyPropertyStatusViewModel :  NotifyPropertyObject, Interfaces.ViewModels.IViewStatusAware, IDisposable {
        #region Members
        /// <summary>
        /// Only initialize when used
        /// </summary>
        protected static Interfaces.IMediator Mediator {
            // Resolved on first use and kept for the process. These statics are shared by all
            // subclasses but separate from those in NotifyPropertyViewModel.
            get {
                if (_mediator == null) {
                    try {
                        // Any exception from resolving, including no container being set up, falls
                        // through to a locally built Mediator.
                        _mediator = IoC.Current.Container.GetInstance<Interfaces.IMediator>();
                    }
                    catch {
                        // This will error out in WP8 unless locator is called before mediator or core settings is defined with a IoC builder
                        _mediator = new Messaging.Mediator(Logger, Dispatcher);
                    }
                }

                return _mediator;
            }
        }

        /// <summary>
        /// Only initialize when used
        /// </summary>
        protected static Interfaces.ILogger Logger {
            get {
                if (_logger == null) {
                    try {
                        _logger = IoC.Current.Container.GetInstance<Interfaces.ILogger>();
                    }
                    catch {
                        // Falls back to DummyLogger when the container can't supply a logger.
                        _logger = new Logging.DummyLogger();
                    }
                }

                return _logger;
            }
        }

        /// <summary>
        /// Only initialize when used
        /// </summary>
        protected static Interfaces.IDispatcherHelper Dispatcher {
            get {
                if (_dispatcher == null) {
                    try {
                        _dispatcher = IoC.Current.Container.GetInstance<Interfaces.IDispatcherHelper>();
                    }
                    catch {
                        // The fallback dispatcher needs Logger, so reading Dispatcher may resolve
                        // Logger first. The fallback Mediator in turn reads both.
                        _dispatcher = new Helpers.DispatcherHelper(Logger);
                    }
                }

                return _dispatcher;
            }
        }

        /// <summary>
        /// Used for data binding to the Command object. Note that there are other way of implementing ICommand interface.
        /// For more info see http://www.codeproject.com/KB/WPF/M_S_ICOmmand_Implementations.aspx
        /// </summary>
        public Commands.RelayCommand<string> GoToStateCommand { get; set; }

        /// <summary>
        /// Only Used in Design Mode to determine if the vie model is being worked on inside visual studio or some other xaml editor
        /// </summary>
        public bool IsInDesignMode { get { return IsInDesignModeStatic; } }
        /// <summary>
        /// Get the main process in visual studio to determine if the view model is being viewed in the designer
        /// </summary>
        static public bool IsInDesignModeStatic {
            get {
                if (!_isInDesignMode.HasValue) {
                    var prop = DesignerProperties.IsInDesignModeProperty;
                    // Starts from the default value of IsInDesignModeProperty, which the XAML
                    // designers change. At run time it is false.
                    _isInDesignMode = (bool)DependencyPropertyDescriptor.FromProperty(prop, typeof(FrameworkElement)).Metadata.DefaultValue;

                    var process = Process.GetCurrentProcess().ProcessName;
                    // Also true when the process name starts with "devenv" (exact case) or "Blend"
                    // (any case).
                    if (process.StartsWith("devenv", StringComparison.Ordinal) || process.StartsWith("Blend", StringComparison.OrdinalIgnoreCase)) {
                        _isInDesignMode = true;
                    }
                }

                // Worked out once and cached for the life of the process.
                return _isInDesignMode.Value;
            }
        }

        private static Interfaces.IMediator _mediator;
        private static Interfaces.ILogger _logger;
        private static Interfaces.IDispatcherHelper _dispatcher;
        static bool? _isInDesignMode;

        #endregion Members

        #region Constructor
        public NotifyPropertyStatusViewModel() {
            // The command parameter is forwarded as the state name in an OnVisualStateChange
            // message through the shared Mediator.
            GoToStateCommand = new Commands.RelayCommand<string>(i_State => {
                Mediator.NotifyColleagues<Messaging.BaseMediatorMessages>(Messaging.BaseMediatorMessages.OnVisualStateChange, i_State, false, null, null, 0);
            });
        }
        #endregion Constructor

        #region Abstract
        // Used to manually call the ViewModel to load data - Lazy Loading
        public abstract void Load();
        // Used to manually call the ViewModel to unn from memory if part of a window - Lazy Loading
        public abstract void UnLoad();
        #endregion Abstract

        #region NotifyPropertyChanged Override for IsInDesignMode etc
        /// <summary>
        /// Raises this object's PropertyChanged event.
        /// </summary>
        /// <typeparam name="T">The type of the property that has a new value.</typeparam>
        /// <param name="i_PropertyName">Name of the property used to notify listeners.</param>
        /// <param name="i_OldValue">The old value.</param>
        /// <param name="i_NewValue">The new value.</param>
        /// <remarks>Use this event when your class inherits from DependencyObject and you need the object to be usable by WPF Designer.  That summarizes to 
        /// anytime you need IsInDesignMode.</remarks>
        protected virtual void RaisePropertyChanged<T>(string i_PropertyName, T i_OldValue, T i_NewValue) {

            // The old and new values are not used. Only the name is raised.
            RaisePropertyChanged(i_PropertyName);
        }

        /// <summary>
        /// Raises this object's PropertyChanged event.
        /// </summary>
        /// <typeparam name="T">The type of the property that has a new value.</typeparam>
        /// <param name="i_PropertyExpression">A Lambda expression representing the property that has a new value.</param>
        /// <param name="i_OldValue">The old value.</param>
        /// <param name="i_NewValue">The new value.</param>
        /// <param name="i_Broadcast">If true, broadcasts this notification to other objects that have subscribed.</param>
        /// <remarks>Use this event when your class inherits from DependencyObject and you need the object to be usable by WPF Designer.  That summarizes to 
        /// anytime you need IsInDesignMode.</remarks>
        protected virtual void RaisePropertyChanged<T>(Expression<Func<T>> i_PropertyExpression, T i_OldValue, T i_NewValue, bool i_Broadcast) {
            // Nothing is raised in design mode.
            if (IsInDesignMode)
                return;

            if (i_PropertyExpression == null) {
                return;
            }

            // The handler comes through PropertyChangedHandler because the event is declared in
            // NotifyPropertyObject and can only be invoked there.
            PropertyChangedEventHandler propertyChanged = PropertyChangedHandler;
            if (propertyChanged != null || i_Broadcast) {
                if (propertyChanged != null) {
                    var memberExpr = i_PropertyExpression.Body as MemberExpression;
                    if (memberExpr != null) {
                        // The sender is this, unlike the expression overload in
                        // NotifyPropertyObject, which sends the captured object.
                        propertyChanged(this, new PropertyChangedEventArgs(memberExpr.Member.Name));
                    }
                }
            }
        }
        #endregion NotifyPropertyChanged Override for IsInDesignMode etc

        #region Dispose
        /// <summary>
        /// This code added to correctly implement the disposable pattern.
        /// </summary>
        public void Dispose() {
            // Do not change this code. Put cleanup code in Dispose(bool disposing) below.
            Dispose(true);
        }

        /// <summary>
        /// The bulk of the clean-up code is implemented in Dispose(bool disposing)
        /// </summary>
        private void Dispose(bool i_Disposing) {
            // Only explicit disposal unregisters this instance and suppresses the finalizer: the
            // finalizer path passes false, and its thread must not resolve from the container or
            // change the shared Mediator, whose weak registrations drop a collected instance.
            if (i_Disposing) {
                Mediator?.UnRegisterInstance(this);
                GC.SuppressFinalize(this);
            }
        }

        /// <summary>
        /// Construct Pattern on Dispose chain
        /// </summary>
        /// <remarks>http://msdn.microsoft.com/en-us/library/b1yfkh5e(v=vs.110).aspx</remarks>
         ~NotifyPropertyStatusViewModel() {
            // Do not re-create Dispose clean-up code here.
            // Calling Dispose(false) is optimal in terms of
            // readability and maintainability.
            Dispose(false);
        }
        #endregion Dispose
    }
}
