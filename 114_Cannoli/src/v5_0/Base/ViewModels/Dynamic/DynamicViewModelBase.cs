/*
 * Keeps a view model's properties in a dictionary keyed by name and turns public Execute_ methods
 * into relay commands stored in the same dictionary. It raises PropertyChanged together with any
 * [DependsUpon] dependents. Every derived model shares the static state: one background thread
 * that drains _queue, the event that wakes that thread, and the mediator, logger and dispatcher
 * resolved once from IoC. The static constructor starts the thread the first time the type is
 * used, and Shutdown in the other part aborts it. Because commands live in _values, a view binds
 * to a command by name through TryGetMember, just as it binds to a property.
 */
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.ComponentModel;
using System.Dynamic;
using System.Linq;
using System.Linq.Expressions;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Runtime.Serialization;
using System.Threading;
using System.Windows;
using Cannoli.v5_0.Base.Utilities;
using Cannoli.v5_0.Helpers;
using Cannoli.v5_0.Interfaces;
using Cannoli.v5_0.Interfaces.ViewModels;
using Cannoli.v5_0.Logging;

namespace Cannoli.v5_0.Base.ViewModels.Dynamic
{
    /// <summary>
    /// A view model that keeps its property values by name, so a property is written as
    /// get { return Get&lt;T&gt;(); } set { Set(value); }. Being a DynamicObject, a view can also bind
    /// to names that no property declares. Every public method Execute_Name becomes a command
    /// named Name, enabled by CanExecute_Name when that method exists.
    /// </summary>
    [Serializable]
    [DataContract]
    public abstract partial class DynamicViewModelBase : DynamicObject, INotifyPropertyChanged, ISupportDependsUpon, IViewModel, IDisposable
    {
        /// <summary>
        /// Commands are found and invoked by this prefix, so renaming an Execute_ method renames
        /// its command.
        /// </summary>
        protected const string ExecutePrefix = "Execute_";

        /// <summary>
        /// The property values by name.
        /// </summary>
        protected Dictionary<string, object> _values = new Dictionary<string, object>();

        /// <summary>
        /// Holds the bindings of complex [DependsUpon] paths alive while the model lives.
        /// </summary>
        [NonSerialized]
        protected DependencyObject _nestedDependencies;

        /// <summary>
        /// Notifications that derived models raise off the caller's thread; one background thread
        /// runs them in order whenever the blocker is set.
        /// </summary>
        protected static readonly ConcurrentQueue<Action> _queue = new ConcurrentQueue<Action>();

        /// <summary>
        /// Auto-reset: each signal lets the waiting thread make one pass over the queue, and then
        /// the event closes again.
        /// </summary>
        protected static readonly AutoResetEvent _processorBlocker = new AutoResetEvent(false);

        /// <summary>
        /// These three caches are filled on first use and never cleared, so a fallback chosen
        /// before IoC is ready stays for the rest of the process.
        /// </summary>
        private static IMediator _mediator;
        private static ILogger _logger;
        private static IDispatcherHelper _dispatcher;

        static DynamicViewModelBase()
        {
            // Runs in the background, so this endless thread does not keep the process alive on
            // exit.
            _processor = new Thread(ProcessQueue) { IsBackground = true, Name = "DynamicViewModelBase notifications" };
            _processor.Start();
        }

        protected DynamicViewModelBase()
        {
            // MapDependencies is virtual and is read here in the base constructor, before any
            // derived constructor body runs, so an override must not depend on state set there.
            if (MapDependencies)
                _nestedDependencies = DependsUponAttribute.MapDependencies(this);

            // The designer check (a WPF call) is made only for models that have commands.
            var commandNames = CommandNames.ToList();
            // In the designer no commands are created, so command bindings stay unresolved there.
            if (commandNames.Count > 0 && !Designer.IsInDesignModeStatic)
            {
                foreach (var name in commandNames)
                {
                    var commandName = name;
                    // Each command looks up its methods by reflection on every call, so CanExecute
                    // reflects the model's current state.
                    _values[commandName] = new Commands.RelayCommand<object>(i_X => ExecuteCommand(commandName, i_X), i_X => CanExecuteCommand(commandName, i_X));
                }
            }
        }

        /// <summary>
        /// Set by a derived model whose members carry [DependsUpon], so a change also notifies the
        /// members that depend on it.
        /// </summary>
        protected virtual bool MapDependencies => false;

        public bool IsInDesignMode => Designer.IsInDesignModeStatic;

        #region Services

        public static IMediator Mediator
        {
            get
            {
                if (_mediator != null)
                    return _mediator;

                try
                {
                    _mediator = IoC.Current.Container.GetInstance<IMediator>();
                }
                catch
                {
                    // Without a container the mediator is built from the logger and dispatcher, so
                    // those two are resolved first.
                    _mediator = new Messaging.Mediator(Logger, Dispatcher);
                }

                return _mediator;
            }
        }

        protected static ILogger Logger
        {
            get
            {
                if (_logger != null)
                    return _logger;

                try
                {
                    _logger = IoC.Current.Container.GetInstance<ILogger>();
                }
                catch
                {
                    _logger = new DummyLogger();
                }

                return _logger;
            }
        }

        protected static IDispatcherHelper Dispatcher
        {
            get
            {
                if (_dispatcher != null)
                    return _dispatcher;

                try
                {
                    _dispatcher = IoC.Current.Container.GetInstance<IDispatcherHelper>();
                }
                catch
                {
                    // The fallback dispatcher gets the logger, resolving it first if needed.
                    _dispatcher = new DispatcherHelper(Logger);
                }

                return _dispatcher;
            }
        }

        #endregion Services

        #region Get / Set

        public T Get<T>([CallerMemberName] string i_Name = null)
        {
            // A missing name or a value of another type gives default(T): a stored int read as
            // long gives 0, because a boxed int is not a long.
            if (i_Name != null && _values != null && _values.TryGetValue(i_Name, out var value) && value is T)
                return (T)value;

            return default(T);
        }

        protected T Get<T>(Expression<Func<T>> i_Expression)
        {
            return Get<T>(PropertyName(i_Expression));
        }

        public bool Set<T>(T i_Value, [CallerMemberName] string i_Name = null)
        {
            return Set(i_Name, i_Value);
        }

        /// <summary>
        /// Stores the value and raises PropertyChanged; an equal value changes nothing and returns
        /// false.
        /// </summary>
        protected virtual bool Set<T>(string i_Name, T i_Value, bool i_RaisePropertyChanged = true)
        {
            // A model created by deserialization skips field initializers, so the dictionary may
            // not exist yet here.
            if (_values == null)
                _values = new Dictionary<string, object>();

            // Only the compare-and-store step is locked; PropertyChanged is raised after the lock
            // is released, so handlers run outside it.
            lock (_values)
            {
                // Equality uses object.Equals, so setting an equal value raises nothing; a first
                // assignment always stores, even when the value is null or default.
                if (_values.TryGetValue(i_Name, out var current) && Equals(current, i_Value))
                    return false;

                _values[i_Name] = i_Value;
            }

            if (i_RaisePropertyChanged)
                RaisePropertyChanged(i_Name);

            return true;
        }

        protected bool Set<T>(Expression<Func<T>> i_Expression, T i_Value)
        {
            return Set(PropertyName(i_Expression), i_Value);
        }

        protected static string PropertyName<T>(Expression<Func<T>> i_Expression)
        {
            // A null expression gives a null name, which Get turns into default(T).
            if (i_Expression == null)
                return null;

            if (!(i_Expression.Body is MemberExpression memberExpression))
                throw new ArgumentException("expression must be a property expression");

            return memberExpression.Member.Name;
        }

        #endregion Get / Set

        #region Dynamic members

        /// <summary>
        /// Answers from the stored values, which include the commands; otherwise the base
        /// DynamicObject lookup decides.
        /// </summary>
        public override bool TryGetMember(GetMemberBinder i_Binder, out object i_Result)
        {
            if (_values != null && _values.TryGetValue(i_Binder.Name, out i_Result))
                return true;

            return base.TryGetMember(i_Binder, out i_Result);
        }

        public override bool TrySetMember(SetMemberBinder i_Binder, object i_Value)
        {
            // The base DynamicObject accepts nothing, so every dynamic write is stored and raises
            // PropertyChanged, and the member can be read afterwards.
            if (base.TrySetMember(i_Binder, i_Value))
                return true;

            Set(i_Binder.Name, i_Value);
            return true;
        }

        #endregion Dynamic members

        #region Commands

        protected IEnumerable<string> CommandNames
        {
            get
            {
                // Takes public instance methods only. Distinct merges overloads, so Execute_Save()
                // and Execute_Save(object) make one Save command.
                return GetType().GetMethods(BindingFlags.Instance | BindingFlags.Public)
                                .Where(i_M => i_M.Name.StartsWith(ExecutePrefix))
                                .Select(i_M => i_M.Name.StripLeft(ExecutePrefix.Length))
                                .Distinct();
            }
        }

        protected void ExecuteCommand(string i_Name, object i_Parameter)
        {
            var method = GetType().GetMethod(ExecutePrefix + i_Name);
            // A method with one parameter receives the command parameter; any other is called with
            // no arguments; a missing method does nothing.
            method?.Invoke(this, method.GetParameters().Length == 1 ? new[] { i_Parameter } : null);
        }

        protected bool CanExecuteCommand(string i_Name, object i_Parameter)
        {
            var method = GetType().GetMethod(DependsUponAttribute.CanExecutePrefix + i_Name);
            // Without a CanExecute_ method the command is always enabled.
            if (method == null)
                return true;

            return (bool)method.Invoke(this, method.GetParameters().Length == 1 ? new[] { i_Parameter } : null);
        }

        /// <summary>
        /// Re-evaluates the command that a CanExecute_ method (or the command's own name) belongs to.
        /// </summary>
        public void RaiseCanExecuteChangedEvent(string i_CanExecuteName)
        {
            // Accepts both CanExecute_Save and Save, and finds the command stored under Save in
            // _values.
            var name = i_CanExecuteName.StartsWith(DependsUponAttribute.CanExecutePrefix)
                ? i_CanExecuteName.StripLeft(DependsUponAttribute.CanExecutePrefix.Length)
                : i_CanExecuteName;

            (Get<object>(name) as Interfaces.Commands.IRelayCommand)?.RaiseCanExecuteChanged();
        }

        #endregion Commands

        #region PropertyChanged

        [field: NonSerialized]
        public event PropertyChangedEventHandler PropertyChanged;

        public virtual void RaisePropertyChanged(string i_PropertyName)
        {
            // The property itself is raised first, then the members that declare a dependency on
            // it.
            PropertyChanged.Raise(this, i_PropertyName);

            if (MapDependencies)
                DependsUponAttribute.RaisePropertyChanged(this, i_PropertyName);
        }

        protected void RaisePropertyChanged<T>(Expression<Func<T>> i_Expression)
        {
            RaisePropertyChanged(PropertyName(i_Expression));
        }

        private static void ProcessQueue()
        {
            while (true)
            {
                // Drains everything queued before waiting again; an item queued during the drain
                // is still picked up by this loop.
                while (_queue.TryDequeue(out var action))
                {
                    try
                    {
                        action?.Invoke();
                    }
                    catch (Exception exception)
                    {
                        // A failing notification is logged and the loop goes on, so one bad
                        // handler does not stop the thread.
                        Logger.Error("Error in NotifyPropertyChanged", exception);
                    }
                }

                // Sleeps until _processorBlocker is signalled.
                _processorBlocker.WaitOne();
            }
        }

        #endregion PropertyChanged

        #region Dispose

        public void Dispose()
        {
            Dispose(true);
        }

        protected virtual void Dispose(bool i_Disposing)
        {
            // Reading Mediator here may resolve or build a mediator just to unregister this model.
            if (i_Disposing)
                Mediator?.UnRegisterInstance(this);
        }

        #endregion Dispose
    }
}
