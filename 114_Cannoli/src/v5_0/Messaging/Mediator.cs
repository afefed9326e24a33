using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Threading.Tasks;
using Cannoli.v5_0.Helpers;
using Cannoli.v5_0.Interfaces;
using Cannoli.v5_0.Logging;

namespace Cannoli.v5_0.Messaging
{
    /// <summary>
    /// Messaging between colleagues that do not know each other. A registration keeps its target
    /// through a weak reference, so registering does not keep a view model alive; a callback whose
    /// target was collected is dropped. Closures (compiler-generated targets) are held strongly,
    /// since nothing else refers to them.
    /// </summary>
    public class Mediator : IMediator
    {
        private readonly object _sync = new object();
        private readonly List<Registration> _registrations = new List<Registration>();
        // The last message sent under each key while nobody listened, for RecieveMissedNotifies.
        private readonly Dictionary<object, object> _missed = new Dictionary<object, object>();
        private readonly List<MediatorRelationship> _relationships = new List<MediatorRelationship>();
        private readonly ILogger _logger;
        private readonly IDispatcherHelper _dispatcher;

        public Mediator() : this(null, null)
        {
        }

        public Mediator(ILogger i_Logger, IDispatcherHelper i_Dispatcher)
        {
            _logger = i_Logger ?? new DummyLogger();
            _dispatcher = i_Dispatcher ?? new DispatcherHelper(_logger);
        }

        public void Register<TMessage>(TMessage key, Action<object> action, Options option = Options.Default)
        {
            if (action == null) throw new ArgumentNullException(nameof(action));

            var registration = new Registration(key, action, option);
            object missed = null;
            bool hasMissed = false;
            lock (_sync)
            {
                _registrations.Add(registration);
                if (option == Options.RecieveMissedNotifies && _missed.TryGetValue(key, out missed))
                {
                    _missed.Remove(key);
                    hasMissed = true;
                }
            }

            if (hasMissed)
            {
                Deliver(registration, action, missed, null, null, 0);
            }
        }

        public void UnRegister(Action<object> action)
        {
            if (action == null) return;
            lock (_sync)
            {
                _registrations.RemoveAll(i_R => i_R.Method == action.Method && ReferenceEquals(i_R.Target, action.Target));
            }
        }

        public void UnRegisterInstance<T>(T instance)
        {
            if (instance == null) return;
            lock (_sync)
            {
                _registrations.RemoveAll(i_R => ReferenceEquals(i_R.Target, instance));
                _relationships.RemoveAll(i_R => ReferenceEquals(i_R.Parent, instance) || ReferenceEquals(i_R.Child, instance));
            }
        }

        public bool IsKeyRegistered<TMessage>(TMessage key)
        {
            lock (_sync)
            {
                Purge();
                return _registrations.Any(i_R => Equals(i_R.Key, key));
            }
        }

        public Task NotifyColleagues<TMessage>(TMessage key, object args = null, bool keepIfMissed = true, [CallerMemberName] string caller = null, [CallerFilePath] string filePath = null, [CallerLineNumber] int line = 0)
        {
            List<Registration> recipients;
            lock (_sync)
            {
                Purge();
                recipients = _registrations.Where(i_R => Equals(i_R.Key, key)).ToList();
                if (recipients.Count == 0)
                {
                    if (keepIfMissed && key != null)
                    {
                        _missed[key] = args;
                    }

                    return Task.FromResult(0);
                }
            }

            var deliveries = new List<Task>();
            foreach (var registration in recipients)
            {
                var action = registration.CreateAction();
                if (action != null)
                {
                    deliveries.Add(Deliver(registration, action, args, caller, filePath, line));
                }
            }

            return Task.WhenAll(deliveries);
        }

        public Task TriggerColleagues<TMessage>(TMessage key, object args = null, bool keepIfMissed = true, [CallerMemberName] string caller = null, [CallerFilePath] string filePath = null, [CallerLineNumber] int line = 0)
        {
            return NotifyColleagues(key, args, keepIfMissed, caller, filePath, line);
        }

        public void CreateChildRelationship(object parent, object child)
        {
            lock (_sync)
            {
                _relationships.Add(new MediatorRelationship { Parent = parent, Child = child });
            }
        }

        public void DestroyChildRelationship(object parent, object child)
        {
            lock (_sync)
            {
                _relationships.RemoveAll(i_R => ReferenceEquals(i_R.Parent, parent) && ReferenceEquals(i_R.Child, child));
            }
        }

        public void Dispose()
        {
            lock (_sync)
            {
                _registrations.Clear();
                _missed.Clear();
                _relationships.Clear();
            }
        }

        /// <summary>
        /// Synchronous registrations run on the sender's thread; the others go through the
        /// dispatcher. A failing callback is logged and does not stop the other recipients.
        /// </summary>
        private Task Deliver(Registration i_Registration, Action<object> i_Action, object i_Args, string i_Caller, string i_FilePath, int i_Line)
        {
            Action invoke = () =>
            {
                try
                {
                    i_Action(i_Args);
                }
                catch (Exception exception)
                {
                    _logger.Error("Mediator callback failed for " + i_Registration.Key, exception);
                }
            };

            if (i_Registration.Option == Options.Synchronous)
            {
                invoke();
                return Task.FromResult(0);
            }

            return _dispatcher.BeginInvoke(invoke, i_Caller, i_Line, i_FilePath);
        }

        private void Purge()
        {
            _registrations.RemoveAll(i_R => !i_R.IsAlive);
        }

        private sealed class Registration
        {
            private readonly WeakReference _weakTarget;
            private readonly object _strongTarget;
            private readonly bool _isStatic;

            public Registration(object i_Key, Action<object> i_Action, Options i_Option)
            {
                Key = i_Key;
                Option = i_Option;
                Method = i_Action.Method;
                _isStatic = i_Action.Target == null;
                if (!_isStatic)
                {
                    if (i_Action.Target.GetType().IsDefined(typeof(CompilerGeneratedAttribute), false))
                        _strongTarget = i_Action.Target;
                    else
                        _weakTarget = new WeakReference(i_Action.Target);
                }
            }

            public object Key { get; }

            public Options Option { get; }

            public MethodInfo Method { get; }

            public object Target => _strongTarget ?? _weakTarget?.Target;

            public bool IsAlive => _isStatic || Target != null;

            public Action<object> CreateAction()
            {
                if (_isStatic)
                    return (Action<object>)Delegate.CreateDelegate(typeof(Action<object>), Method);

                var target = Target;
                return target == null ? null : (Action<object>)Delegate.CreateDelegate(typeof(Action<object>), target, Method);
            }
        }
    }
}
