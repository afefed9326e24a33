using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq.Expressions;
using System.Windows;
using System.Runtime.CompilerServices;
using System.Runtime.Serialization;
using Cannoli.v5_0.Interfaces;
using Cannoli.v5_0.Helpers;
using Cannoli.v5_0.Interfaces.ViewModels;

namespace Cannoli.v5_0.Base.ViewModels.Raw {
    /// <summary>
    /// Base class for models that provide change notification.
    /// </summary>
    /// <remarks>Migrated with some improvements from GalaSoft.MvvmLight.ViewModelBase</remarks>
    /// <remarks>
    /// This class is meant to be used directly for defining model classes.  Derived classes must call the base
    /// constructor and should call <see cref="Set{T}"/> inside a property's setter to set the backing field.
    /// 
    /// Call Register for messaging capabilities
    ///  This class supports unit testing by providing the ability to inject your own MessengerInstance.
    /// Note:  If the IoC container is NOT setup, it will initialize it's own logger, mediator, disaptcher etc using the CoreSettings or the default
    /// </remarks>
    [Serializable]
    [DataContract]
    public abstract class NotifyPropertyViewModel : INotifyPropertyChanged, IViewModel {
        #region Members
        /// <summary>
        /// Points to hide all members from derived classes.
        /// </summary>
        Dictionary<string, object> _container;

        /// <summary>
        /// Only initialize when used
        /// </summary>
        protected static IMediator Mediator {
            // Same lazy pattern as NotifyPropertyStatusViewModel but with its own statics, so each
            // base class may hold a different instance when resolution falls back.
            get {
                if (_mediator != null) {
                    return _mediator;
                }

                try {
                    // Any exception here, including no container, leads to a locally built
                    // Mediator that also pulls in Logger and Dispatcher.
                    _mediator = IoC.Current.Container.GetInstance<IMediator>();
                }
                catch {
                    // This will error out letting the core settings builder handle the injection
                    _mediator = new Messaging.Mediator(Logger, Dispatcher);
                }

                return _mediator;
            }
        }

        /// <summary>
        /// Only initialize when used
        /// </summary>
        protected static ILogger Logger {
            get {
                if (_logger != null) {
                    return _logger;
                }

                try { 
                    _logger = IoC.Current.Container.GetInstance<ILogger>();
                }
                catch {
                    // Uses DummyLogger when the container can't supply one.
                    _logger = new Logging.DummyLogger();
                }

                return _logger;
            }
        }

        /// <summary>
        /// Only initialize when used
        /// </summary>
        protected static IDispatcherHelper Dispatcher {
            get {
                if (_dispatcher != null) {
                    return _dispatcher;
                }

                try {
                    _dispatcher = IoC.Current.Container.GetInstance<IDispatcherHelper>();
                }
                catch {
                    // The fallback needs Logger, which resolves first if it has not been read yet.
                    _dispatcher = new Helpers.DispatcherHelper(Logger);
                }
               
                return _dispatcher;
            }
        }

        /// <summary>
        /// Static, so shared by every instance of every subclass.
        /// </summary>
        private static IMediator _mediator;
        private static ILogger _logger;
        private static IDispatcherHelper _dispatcher;

        /// <summary>
        /// Gets the exposed ViewModelBase object that access
        /// </summary>
        Dictionary<string, object> Container {
            get {
                // Created on first access. The field isn't NonSerialized, so with [Serializable]
                // formatters the stored values travel with the object and must be serializable
                // too.
                return _container ?? (_container = new Dictionary<string, object>());
            }
        }

        #endregion Members

        #region Accessors
        /// <summary>
        /// Return a value from the dictionary so if missing its a default
        /// </summary>
        /// <typeparam name="T"></typeparam>
        /// <param name="i_ParamName"></param>
        /// <returns></returns>
        public T Get<T>([CallerMemberName] string i_ParamName = null) {
            // Auto Property
            if (i_ParamName != null && Container.ContainsKey(i_ParamName))
                return (T)Container[i_ParamName];
            else
                return default(T);
        }

        /// <summary>
        /// Return a value from the dictionary so if missing its a default
        /// This expression is bad for performance every call has to be parsed. use Auto property
        /// </summary>
        /// <typeparam name="T"></typeparam>
        /// <param name="i_Expression"></param>
        /// <returns></returns>
        protected T Get<T>(Expression<Func<T>> i_Expression) {
            // A null expression gives a null name, and Get then returns default(T).
            var name = PropertyName(i_Expression);

            return Get<T>(name);
        }

        /// <summary>
        /// Set a value to the dictionary so if missing its added
        /// </summary>
        /// <typeparam name="T"></typeparam>
        /// <param name="i_Value"></param>
        /// <param name="i_PropName">Must use this format of Set<T>(myValue); then T must be specified</param>
        /// <returns></returns>
        public bool Set<T>(T i_Value, [CallerMemberName] string i_PropName = null) {
            // CallerMemberName fills in the calling property's name, so call this from the setter
            // itself, as in set { Set(value); }.
            return Set(i_PropName, i_Value, true);
        }

        /// <summary>
        /// Set a value to the dictionary so if missing its added
        /// </summary>
        /// <typeparam name="T"></typeparam>
        /// <param name="i_ParamName"></param>
        /// <param name="i_Value"></param>
        /// <param name="i_RaisePropertyChanged"></param>
        /// <returns></returns>
        protected virtual bool Set<T>(string i_ParamName, T i_Value, bool i_RaisePropertyChanged) {
            // ContainsKey throws ArgumentNullException for a null name. The first Set of a name
            // always stores and notifies, even with default(T): Set(0) on a new int property
            // returns true.
            if (Container.ContainsKey(i_ParamName)) {
                var currentValue = Container[i_ParamName];

                // Compares with object.Equals on the stored object, so boxed values compare by
                // value (5 equals 5), and reference types without an Equals override compare by
                // reference. A repeated equal value returns false and raises nothing.
                if ((currentValue == null && i_Value == null) || (currentValue != null && currentValue.Equals(i_Value))) {
                    return false;
                }

                Container[i_ParamName] = i_Value;
            }
            else {
                Container.Add(i_ParamName, i_Value);
            }

            // Raised after the store so handlers read the new value.
            if (i_RaisePropertyChanged)
                RaisePropertyChanged(i_ParamName);

            return true;  
        }

        /// <summary>
        /// Set a value to the dictionary so if missing its added
        /// This expression is bad for performance every call has to be parsed. use Auto property
        /// </summary>
        /// <typeparam name="T"></typeparam>
        /// <param name="i_Expression"></param>
        /// <param name="i_Value"></param>
        /// <param name="i_RaisePropChanged"></param>
        /// <returns></returns>
        protected bool Set<T>(Expression<Func<T>> i_Expression, T i_Value, bool i_RaisePropChanged = true) {
            // A null expression gives a null name, which fails in Set. A body that is not a member
            // access throws ArgumentException.
            var name = PropertyName(i_Expression);
     
            return Set(name, i_Value, i_RaisePropChanged);
        }
        #endregion Accessors

        #region PropertyChanged with expressions
        /// <summary>
        /// Gets the name of a property from its accessor expression.
        /// </summary>
        /// <typeparam name="T">The type the property belongs to.</typeparam>
        /// <param name="i_Expression">Expression accessing the property.</param>
        /// <returns>The name of the property.</returns>
        /// <example>string name = PropertyName(() => this.PropertyName);</example>
        protected static string PropertyName<T>(Expression<Func<T>> i_Expression) {
            // Null gives null rather than an exception.
            if (i_Expression == null) {
                return null;
            }
            // The body must be a member access. With an int Count, () => (object)Count is a
            // conversion and throws, as does () => GetCount().
            var memberExpr = i_Expression.Body as MemberExpression;
            if (memberExpr == null) {
                throw new ArgumentException("expression must be a property expression");
            }

            // Only the last member is taken: () => Address.City gives "City".
            return memberExpr.Member.Name;
        }
        #endregion PropertyChanged with expressions

        #region INotifyPropertyChanged members
        /// <summary>
        /// Raised when a property on this object has a new value.
        /// </summary>
        [field: NonSerialized]
        public event PropertyChangedEventHandler PropertyChanged;

        /// <summary>
        /// Raises this object's PropertyChanged event.
        /// </summary>
        /// <param name="i_PropertyName">The property that has a new value.</param>
        /// <remarks>Use this event when your class inherits from DependencyObject and you need the object to be usable by WPF Designer.  That summarizes to 
        /// anytime you need IsInDesignMode.</remarks>
        public virtual void RaisePropertyChanged(string i_PropertyName) {
            // The ?. reads the delegate once, so a handler removed meanwhile can't cause a null
            // call.
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(i_PropertyName));
        }
        #endregion INotifyPropertyChanged members
    }
}
