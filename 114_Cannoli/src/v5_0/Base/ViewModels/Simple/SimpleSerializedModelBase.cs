/*
 * Serializable form of the same view-model base. Values live in a per-instance dictionary,
 * PropertyChanged handler calls are queued for a static background thread of this class, and
 * dependent properties are notified on the caller's thread. Unlike the plain base, Set first
 * raises PropertyChanging synchronously and stores the value only if no handler cancels it.
 * Through ISerializable only the notification-block flag is written, and the dependency map is
 * rebuilt after deserialization. The static thread, queue and services here are separate from
 * those of SimpleModelBase.
 */
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Linq.Expressions;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Runtime.Serialization;
using System.Security.Permissions;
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
    [Serializable]
    [DataContract(Namespace = "")]
    public abstract class SimpleSerializedModelBase : System.ComponentModel.INotifyPropertyChanged, ISupportDependsUpon, System.ComponentModel.INotifyPropertyChanging, System.Runtime.Serialization.ISerializable, IViewModel
       {
        #region Globals

        /// <summary>
        /// Static state for this class, separate from SimpleModelBase's and shared by every
        /// instance of derived types.
        /// </summary>
        [NonSerialized]
        private static Thread _eventProcessor;

        [NonSerialized]
        private static AutoResetEvent _processorBlocker;

        [NonSerialized]
        private static ConcurrentQueue<Action> _queue;

        /// <summary>
        /// GetObjectData does not write this, so the deserialization constructor restores no values
        /// and the dictionary is recreated on first use.
        /// </summary>
        private Dictionary<string, object> _container;

        /// <summary>
        /// Holds what MapDependencies returned. It is kept out of serialization and rebuilt in
        /// OnDeserializied.
        /// </summary>
        [NonSerialized]
        protected DependencyObject _nestedDependencies;

        private static IMediator _mediator;
        private static ILogger _logger;
        private static IDispatcherHelper _dispatcher;

        #endregion

        #region Constants

        /// <summary>
        /// Key for the block flag in SerializationInfo. GetObjectData and the deserialization
        /// constructor must use the same key.
        /// </summary>
        private const string Block = "BlockChangeEvents";

        #endregion

        /// <summary>
        /// Creates the signal and the queue before starting the thread that reads them.
        /// </summary>
        static SimpleSerializedModelBase()
           {
            _processorBlocker = new AutoResetEvent(false);
            _queue = new ConcurrentQueue<Action>();
            CreateEventProcessor();
           }

        /// <summary>
        /// MapDependencies is virtual and is called here, before any derived constructor body has
        /// run.
        /// </summary>
        protected SimpleSerializedModelBase()
           {
            BlockNotifyOnChange = false;

            if (MapDependencies)
                {
                _nestedDependencies = DependsUponAttribute.MapDependencies(this);
                }
           }

        /// <summary>
        /// Restores only the block flag. Dependency mapping is left to the OnDeserialized callback,
        /// which runs after the object is filled.
        /// </summary>
        protected SimpleSerializedModelBase(SerializationInfo i_Info,
                                            StreamingContext i_Context)
           {
            BlockNotifyOnChange = i_Info.GetBoolean(Block);
           }

        #region Serialization

        /// <summary>
        /// An override must call the base, because the deserialization constructor reads this entry
        /// with GetBoolean, which throws if the entry is missing.
        /// </summary>
        [SecurityPermission(SecurityAction.Demand, SerializationFormatter = true)]
        public virtual void GetObjectData(SerializationInfo i_Info, StreamingContext i_Context)
           {
            i_Info.AddValue(Block, BlockNotifyOnChange);
           }

        /// <summary>
        /// Runs after deserialization completes and rebuilds the dependency map that the
        /// parameterless constructor would have built.
        /// </summary>
        [OnDeserialized]
        private void OnDeserializied(StreamingContext i_Context)
           {
            if (MapDependencies)
                {
                _nestedDependencies = DependsUponAttribute.MapDependencies(this);
                }
           }
        #endregion

        /// <summary>
        /// Returning false skips mapping at construction and after deserialization, and skips
        /// dependent notifications on each raise.
        /// </summary>
        protected virtual bool MapDependencies
           {
            get { return true; }
           }

        #region Services

        /// <summary>
        /// Resolved once. If resolution throws, a local Mediator is built from Logger and
        /// Dispatcher.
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
        /// Falls back to DummyLogger when resolution throws, and the result is cached for all
        /// instances.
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
        /// Creates the dictionary on first access, including after deserialization.
        /// </summary>
        private Dictionary<string, object> Container
           {
            get { return _container ?? (_container = new Dictionary<string, object>()); }
           }

        #region Getter/Setter


        /// <summary>
        /// Inside a property getter, the caller's name is the key. A missing key or a null name
        /// yields default(T), and a stored value of another type throws on the cast.
        /// </summary>
        public T Get<T>([CallerMemberName] string i_ParamName = null)
           {
            if ((i_ParamName != null) && (Container.ContainsKey(i_ParamName)))
                {
                return (T) Container[i_ParamName];
                }

            return default(T);
           }


        protected T Get<T>(Expression<Func<T>> i_Expression)
           {
            return Get<T>(PropertyName(i_Expression));
           }


        /// <summary>
        /// A property setter passes its own name, and PropertyChanged is always requested.
        /// </summary>
        public bool Set<T>(T i_Value, [CallerMemberName] string i_PropName = null)
           {
            return Set(i_PropName,
                       i_Value,
                       true);
           }


        /// <summary>
        /// The order is equality check, PropertyChanging, store, then PropertyChanged. Equal values
        /// (both null, or the stored value's Equals returns true) return false with no events. A
        /// cancel returns false, leaves the dictionary untouched and raises no PropertyChanged.
        /// Example: with "a" stored, Set("b") raises changing with ("a", "b"), and if nobody
        /// cancels, it stores "b" and returns true.
        /// </summary>
        protected virtual bool Set<T>(string i_ParamName,
                                  T i_Value,
                                  bool i_RaisePropertyChanged)
           {
            T prevValue = default(T);

            if (Container.ContainsKey(i_ParamName))
                {
                Object currentValueObj = Container[i_ParamName];

                if ((currentValueObj == null && i_Value == null) ||
                    currentValueObj != null && currentValueObj.Equals(i_Value))
                    {
                    return false;
                    }

                // The stored object is cast back to T for the changing args, so a stored value of
                // another type throws InvalidCastException here.
                prevValue = (T) Container[i_ParamName];

                if (RaisePropertyChanging(i_ParamName,
                                          prevValue,
                                          i_Value))
                    {
                    Container[i_ParamName] = i_Value;
                    }
                else
                    {
                    return false;
                    }
                }
            else
                {
                // For a new key, handlers receive default(T) as the current value, such as 0 for
                // int or null for a reference type.
                if (RaisePropertyChanging(i_ParamName,
                                          prevValue,
                                          i_Value))
                    {
                    Container.Add(i_ParamName, i_Value);
                    }
                else
                    {
                    return false;
                    }
                }

            // BlockNotifyOnChange blocks only PropertyChanged and dependents. PropertyChanging
            // still fires and can still cancel.
            if (i_RaisePropertyChanged)
                {
                RaisePropertyChanged(i_ParamName);
                }

            return true;
           }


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
        /// GetObjectData writes this flag and the deserialization constructor restores it.
        /// </summary>
        public bool BlockNotifyOnChange { private get; set; }

        /// <summary>
        /// Uses the outermost member access: () =&gt; Name gives "Name" and () =&gt; Name.Length
        /// gives "Length". A non-member body throws, and a null expression gives null.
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

        /// <summary>
        /// Marking the field NonSerialized keeps subscribers out of the serialized graph, so a
        /// deserialized object starts with none.
        /// </summary>
        [field: NonSerialized]
        public event PropertyChangedEventHandler PropertyChanged;

        public virtual void RaisePropertyChanged(string i_PropertyName)
           {
            if (BlockNotifyOnChange == false)
                {
                try
                    {
                    // The handler list is captured now, so later subscribers miss this change.
                    PropertyChangedEventHandler handler = this.PropertyChanged;
                    if (handler != null)
                        {
                        // Runs later, in queue order, on the processor thread, which the following
                        // Set wakes.
                        _queue.Enqueue(() => handler(this,
                                                     new PropertyChangedEventArgs(i_PropertyName)));
                        _processorBlocker.Set();
                        }

                    // Runs synchronously on the caller's thread, independent of when the queued
                    // handler call runs.
                    if (MapDependencies)
                        {
                        DependsUponAttribute.RaisePropertyChanged(this,
                                                                  i_PropertyName);
                        }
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
        /// Passes the previous and new values in generic args and always returns true.
        /// </summary>
        protected virtual bool RaisePropertyChanged<T>(string i_PropertyName,
                                                       T i_PreviousValue,
                                                       T i_NewValue)
           {
            if (BlockNotifyOnChange == false)
                {
                try
                    {
                    PropertyChangedEventHandler handler = this.PropertyChanged;
                    if (handler != null)
                        {
                        _queue.Enqueue(() => handler(this,
                                                             new PropertyChangedEventArgs<T>(i_PropertyName,
                                                                                             i_PreviousValue,
                                                                                             i_NewValue)));
                        _processorBlocker.Set();
                        }

                    if (MapDependencies)
                        {
                        DependsUponAttribute.RaisePropertyChanged(this,
                                                                  i_PropertyName);
                        }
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
        /// Creates the thread once. It is a background thread, so it does not keep the process
        /// alive; the Exit hook also aborts it.
        /// </summary>
        private static void CreateEventProcessor()
           {
            // Only the first call starts a thread.
            if (_eventProcessor == null)
                {
                // thread for processing the property changed events.
                _eventProcessor = new Thread(ProcessQueue);
                _eventProcessor.IsBackground = true;
                _eventProcessor.Start();

                // The Application exists so Exit can be hooked, and it is created on whichever
                // thread first uses the type.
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
           }


        /// <summary>
        /// Drains before waiting, so items queued early are handled, and an enqueue during draining
        /// leaves the event set for an immediate next pass.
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
        /// Each action's exception is logged and the loop continues. Null actions are dropped.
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
                        Logger.Error("Error in NotifyPropertyChanged",
                                     ex);
                        }
                    }
                }
           }


        /// <summary>
        /// Aborts the processor and swallows any exception. The thread is not recreated, so items
        /// still queued afterwards are not run.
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

        /// <summary>
        /// Unlike PropertyChanged, this event is raised synchronously on the setter's thread, so
        /// handlers can cancel before the value is stored.
        /// </summary>
        [field: NonSerialized]
        public event PropertyChangingEventHandler PropertyChanging;

        /// <summary>
        /// With no subscribers the change is allowed. Otherwise every handler sees one args object,
        /// so the last one to write Cancel decides. For example, if one handler sets true and a
        /// later one sets false, the change proceeds.
        /// </summary>
        protected virtual bool RaisePropertyChanging<T>(string i_Propertyname,
                                                        T i_CurrentValue,
                                                        T i_ProposedValue)
           {
            if (PropertyChanging != null)
                {
                PropertyChangingCancelEventArgs<T> args = new PropertyChangingCancelEventArgs<T>(i_Propertyname,
                                                                                                 i_CurrentValue,
                                                                                                 i_ProposedValue);
                PropertyChanging(this,
                                 args);

                return !args.Cancel;
                }

            return true;
           }

        #region Misc

        /// <summary>
        /// Reads the named public property. If its value has a public parameterless
        /// RaiseCanExecuteChanged, that method is invoked on an unawaited thread-pool task. A
        /// missing property, a null value or a missing method does nothing.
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
        /// Example: RaiseCanExecuteChangedEvent(() =&gt; SaveCommand) targets "SaveCommand".
        /// </summary>
        public void RaiseCanExecuteChangedEvent<T>(Expression<Func<T>> i_Expression)
           {
            RaiseCanExecuteChangedEvent(PropertyName(i_Expression));
           }
        #endregion
       }
   }
