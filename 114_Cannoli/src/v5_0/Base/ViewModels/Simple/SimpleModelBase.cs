/*
 * Stores view-model property values in a per-instance dictionary keyed by name and reports changes
 * through INotifyPropertyChanged. Set stores a value only when it differs from the stored one,
 * then RaisePropertyChanged queues the handler call for one static background thread that every
 * instance shares. That thread drains the queue and then sleeps on an auto-reset event.
 * Dependent-property notification runs synchronously on the caller's thread after the call is
 * queued. Logger, Mediator and Dispatcher are static, resolved from the IoC container on first
 * use, with local fallbacks. PropertyChanged handlers therefore run on the background thread, not
 * on the thread that set the value.
 */
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Linq;
using System.Linq.Expressions;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Threading;
using System.Threading.Tasks;
using System.Windows;

using Cannoli.v5_0.Base.Utilities;
using Cannoli.v5_0.Helpers;
using Cannoli.v5_0.Interfaces;
using Cannoli.v5_0.Interfaces.ViewModels;
using Cannoli.v5_0.Logging;
using Cannoli.v5_0.Messaging;

namespace Cannoli.v5_0.Base.ViewModels.Simple
   {
    public abstract class SimpleModelBase : System.ComponentModel.INotifyPropertyChanged, ISupportDependsUpon, IViewModel
       {
        #region Globals

        /// <summary>
        /// Shared by all instances of every subclass and created once, from the static constructor.
        /// </summary>
        [NonSerialized]
        private static Thread _eventProcessor;

        /// <summary>
        /// Signalled after each enqueue to wake the processor. Because it auto-resets, one signal
        /// covers any number of items queued while the thread was busy.
        /// </summary>
        [NonSerialized]
        private static readonly AutoResetEvent _processorBlocker;

        [NonSerialized]
        private static readonly ConcurrentQueue<Action> _queue;

        /// <summary>
        /// Property values keyed by name. The field stays null until it is first reached through
        /// Container.
        /// </summary>
        private Dictionary<string, object> _container;

        private static IMediator _mediator;
        private static ILogger _logger;
        private static IDispatcherHelper _dispatcher;

        #endregion

        #region Singletons

        /// <summary>
        /// Checks to see if we are in design mode.
        /// </summary>
        [Obsolete("Use Cannoli.v5_0.Base.Utilities.Designer.IsInDesignModeStatic instead.")]
        public static bool IsInDesignModeStatic
           {
            get { return Designer.IsInDesignModeStatic; }
           }

        #endregion

        /// <summary>
        /// Runs once, before the type is first used, so the queue and the event exist before the
        /// thread starts reading them.
        /// </summary>
        static SimpleModelBase()
           {
            _processorBlocker = new AutoResetEvent(false);
            _queue = new ConcurrentQueue<Action>();
            CreateEventProcessor();
           }

        protected SimpleModelBase()
           {
            BlockNotifyOnChange = false;

#pragma warning disable CC0031 // Check for null before calling a delegate
            // MapDependencies is virtual and is called from this constructor, so an override runs
            // before the derived constructor body and must not rely on state set there.
            if (MapDependencies)
                {
                DependsUponAttribute.MapDependencies(this);
                }
#pragma warning restore CC0031 // Check for null before calling a delegate
            }

        /// <summary>
        /// A subclass returns false to skip dependency mapping at construction and dependent
        /// notifications on every raise.
        /// </summary>
        protected virtual bool MapDependencies
           {
            get { return true; }
           }

        #region Services

        /// <summary>
        /// Resolved lazily and cached. If resolution throws for any reason, a local Mediator is
        /// built from Logger and Dispatcher, which can trigger their own resolution.
        /// </summary>
        protected static IMediator Mediator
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
                    _mediator = new Messaging.Mediator(Logger, Dispatcher);
                    }

                return _mediator;
                }
           }

        /// <summary>
        /// Falls back to DummyLogger when resolution throws. The result is cached in the static
        /// field for all instances.
        /// </summary>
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

        /// <summary>
        /// Falls back to a DispatcherHelper built with Logger when resolution throws.
        /// </summary>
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
                    _dispatcher = new DispatcherHelper(Logger);
                    }

                return _dispatcher;
                }
           }

        #endregion

        /// <summary>
        /// The dictionary is created on first access, so an instance that never stores or reads a
        /// value allocates none.
        /// </summary>
        private Dictionary<string, object> Container
           {
            get { return _container ?? (_container = new Dictionary<string, object>()); }
           }

        #region Getter/Setter


        /// <summary>
        /// Through [CallerMemberName], a property getter that calls Get&lt;T&gt;() reads the entry
        /// named after itself. A missing key or a null name yields default(T), and a stored value
        /// of another type makes the cast throw InvalidCastException.
        /// </summary>
        public T Get<T>([CallerMemberName] string i_ParamName = null)
           {
            if ((i_ParamName != null) && (Container.ContainsKey(i_ParamName)))
                {
                return (T) Container[i_ParamName];
                }

            return default(T);
           }


        /// <summary>
        /// Example: Get(() =&gt; Title) reads the entry "Title".
        /// </summary>
        protected T Get<T>(Expression<Func<T>> i_Expression)
           {
            return Get<T>(PropertyName(i_Expression));
           }


        /// <summary>
        /// Called from a property setter, the property's own name becomes the key, and change
        /// notification is always requested.
        /// </summary>
        public bool Set<T>(T i_Value, [CallerMemberName] string i_PropName = null)
           {
            return Set(i_PropName,
                       i_Value,
                       true);
           }


        /// <summary>
        /// Returns false and raises nothing when the new value equals the stored one, meaning both
        /// are null or the stored object's Equals returns true; value types are boxed for that
        /// call. Example: with 5 stored, Set(5) returns false, while Set(6) replaces the value and
        /// returns true. A key not yet present is always added, even with null, and counts as a
        /// change.
        /// </summary>
        protected virtual bool Set<T>(string i_ParamName,
                                  T i_Value,
                                  bool i_RaisePropertyChanged)
           {
            if (Container.ContainsKey(i_ParamName))
                {
                Object currentValueObj = Container[i_ParamName];

                if ((currentValueObj == null && i_Value == null) ||
                    currentValueObj != null && currentValueObj.Equals(i_Value))
                    {
                    return false;
                    }

                Container[i_ParamName] = i_Value;
                }
            else
                {
                Container.Add(i_ParamName, i_Value);
                }

            // Even when notification is requested, BlockNotifyOnChange can still make
            // RaisePropertyChanged do nothing. The value stays stored and true is still returned.
            if (i_RaisePropertyChanged)
                {
                RaisePropertyChanged(i_ParamName);
                }

            return true;
           }


        /// <summary>
        /// Works like the name overload, with the key taken from the expression's member name.
        /// </summary>
        protected bool Set<T>(Expression<Func<T>> i_Expression,
                              T i_Value,
                              bool i_RaisePropChanged = true)
           {
            return Set(PropertyName(i_Expression),
                       i_Value,
                       i_RaisePropChanged);
           }
        #endregion

        /// <summary>
        /// The setter is public but the getter is private. While the flag is true, both
        /// RaisePropertyChanged overloads skip handlers and dependents.
        /// </summary>
        public bool BlockNotifyOnChange { private get; set; }

        /// <summary>
        /// Takes the name of the outermost member access. () =&gt; Name gives "Name", () =&gt;
        /// Name.Length gives "Length", and () =&gt; x + 1 throws ArgumentException. A null
        /// expression gives null.
        /// </summary>
        protected static string PropertyName<T>(Expression<Func<T>> i_Expression)
           {
            if (i_Expression == null)
                return null;

            MemberExpression body = i_Expression.Body as MemberExpression;
            if (body == null)
                {
                throw new ArgumentException("expression must be a property expression");
                }

            return body.Member.Name;
           }

        #region PropertyChange

        public event System.ComponentModel.PropertyChangedEventHandler PropertyChanged;

        public virtual void RaisePropertyChanged(string i_PropertyName)
           {
            if (BlockNotifyOnChange == false)
                {
                try
                    {
                    // The handler list is captured now, so a subscriber added after this call is
                    // not notified of this change, and one removed later still is.
                    System.ComponentModel.PropertyChangedEventHandler handler = this.PropertyChanged;
                    if (handler != null)
                        {
                        // Handlers run later, in queue order, on the processor thread rather than
                        // on the calling thread. The Set call below wakes that thread.
                        _queue.Enqueue(() => handler(this,
                                                     new System.ComponentModel.PropertyChangedEventArgs(i_PropertyName)));
                        _processorBlocker.Set();
                        }

#pragma warning disable CC0031 // Check for null before calling a delegate
                    // Runs synchronously on the caller's thread, so it can finish before the
                    // queued handler call has run.
                    if (MapDependencies)
                        {
                        DependsUponAttribute.RaisePropertyChanged(this,
                                                                  i_PropertyName);
                        }
#pragma warning restore CC0031 // Check for null before calling a delegate           
                    }
                catch (Exception ex)
                    {
                    // Errors from queueing or from dependency notification are logged and not
                    // passed back to the setter.
                    Logger.Error("Error in NotifyPropertyChanged",
                                 ex);
                    }
                }
           }

        /// <summary>
        /// Follows the same flow as the name-only overload but passes the previous and new values
        /// in generic args. Returns true whether or not anything was raised.
        /// </summary>
        protected virtual bool RaisePropertyChanged<T>(string i_PropertyName,
                                                       T i_PreviousValue,
                                                       T i_NewValue)
           {
            if (BlockNotifyOnChange == false)
                {
                try
                    {
                    System.ComponentModel.PropertyChangedEventHandler handler = this.PropertyChanged;
                    if (handler != null)
                        {
                        _queue.Enqueue(() => handler(this,
                                                             new PropertyChangedEventArgs<T>(i_PropertyName,
                                                                                             i_PreviousValue,
                                                                                             i_NewValue)));
                        _processorBlocker.Set();
                        }

#pragma warning disable CC0031 // Check for null before calling a delegate
                    if (MapDependencies)
                        {
                        DependsUponAttribute.RaisePropertyChanged(this,
                                                                  i_PropertyName);
                        }
#pragma warning restore CC0031 // Check for null before calling a delegate           
                    }
                catch (Exception ex)
                    {
                    Logger.Error("Error in NotifyPropertyChanged",
                                 ex);
                    }
                }

            return true;
           }
        #endregion

        #region Threading


        /// <summary>
        /// The thread is a background thread, so it does not keep the process alive; the Exit hook
        /// also stops it. An Application is
        /// created when none exists so that Exit can be hooked.
        /// </summary>
        private static void CreateEventProcessor()
           {
            // Prevents a second processor thread from being started.
            if (_eventProcessor != null)
                {
                return;
                }

            // thread for processing the property changed events.
            _eventProcessor = new Thread(ProcessQueue);
            _eventProcessor.IsBackground = true;
            _eventProcessor.Start();

            // The Application is created on whichever thread first touches the type.
            if (Application.Current == null)
                {
                new Application();
                }

            if (Application.Current != null)
                {
                Application.Current.Exit += (i_Sender,
                                             i_Args) => Shutdown();
                }
           }


        /// <summary>
        /// Drains first, then waits. Items queued before the thread started still get handled, and
        /// an enqueue during draining leaves the event set, so the next wait returns at once
        /// instead of leaving the item in the queue.
        /// </summary>
        private static void ProcessQueue()
           {
            while (true)
                {
                EmptyQueue();
                _processorBlocker.WaitOne();
                }
           }


        /// <summary>
        /// An exception from one action is logged and the loop moves on, so a failing handler does
        /// not stop later ones. Null actions are dropped.
        /// </summary>
        private static void EmptyQueue()
           {
            while (_queue.Any())
                {
                Action action;
                if ((_queue.TryDequeue(out action)) &&
                    (action != null))
                    {
                    try
                        {
                        action();
                        }
                    catch (Exception ex)
                        {
                        Logger.Error("Error in PropertyChanged handler",
                                     ex);
                        }
                    }
                }
           }


        /// <summary>
        /// Aborts the processor thread and swallows any exception, including the one from a null
        /// thread. The guard in CreateEventProcessor keeps the thread from being recreated, so
        /// notifications still queued afterwards are not run.
        /// </summary>
        public static void Shutdown()
           {
            try
                {
                _eventProcessor.Abort();
                }
            catch {}
           }
        #endregion

        #region Misc

        /// <summary>
        /// Looks up a public property by name and reads its value. If that object has a public
        /// parameterless RaiseCanExecuteChanged, the method is invoked on a thread-pool task that
        /// is not awaited, so any exception it throws stays inside the task. A missing property, a
        /// null value or a missing method means nothing happens.
        /// </summary>
        public void RaiseCanExecuteChangedEvent(string i_CanExecuteName)
           {
            PropertyInfo prop = GetType().GetProperty(i_CanExecuteName);

            if (prop != null)
                {
                object cmd = prop.GetValue(this, null);

                if (cmd != null)
                    {
                    MethodInfo method = cmd.GetType().GetMethod("RaiseCanExecuteChanged");

                    if ((method != null) &&
                        (method.GetParameters().Length == 0))
                        {
                        Task.Factory.StartNew(() => method.Invoke(cmd,
                                                                  null));
                        }
                    }
                }
           }


        /// <summary>
        /// Example: RaiseCanExecuteChangedEvent(() =&gt; SaveCommand) targets the property
        /// "SaveCommand".
        /// </summary>
        public void RaiseCanExecuteChangedEvent<T>(Expression<Func<T>> i_Expression)
           {
            RaiseCanExecuteChangedEvent(PropertyName(i_Expression));
           }
        #endregion
       }
   }
