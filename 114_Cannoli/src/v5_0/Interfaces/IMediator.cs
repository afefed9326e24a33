using System;
using System.Runtime.CompilerServices;
using System.Threading.Tasks;
using Cannoli.UnityBootstrap;

namespace Cannoli.v5_0.Interfaces
{
    /// <summary>
    /// How a registration receives its messages.
    /// </summary>
    public enum Options
    {
        /// <summary>Delivered through the dispatcher; only messages sent after registering.</summary>
        Default,
        /// <summary>Also receives the messages of its key that were sent while nobody listened.</summary>
        RecieveMissedNotifies,
        /// <summary>Delivered on the sender's thread before NotifyColleagues returns.</summary>
        Synchronous
    }

    /// <summary>
    /// Loosely coupled messaging between view models: colleagues register a callback under a key
    /// and are notified of every message sent with that key. Registrations hold their targets
    /// weakly, so a registered colleague can still be collected.
    /// </summary>
    [UnityBootstrap.Unity(Type = UnityType.Interface)]
    public interface IMediator : IDisposable
    {
        void Register<TMessage>(TMessage key, Action<object> action, Options option = Options.Default);

        void UnRegister(Action<object> action);

        void UnRegisterInstance<T>(T instance);

        bool IsKeyRegistered<TMessage>(TMessage key);

        /// <summary>
        /// Sends args to every colleague registered under key. When nobody listens and
        /// keepIfMissed is set, the message is kept for RecieveMissedNotifies registrations.
        /// </summary>
        Task NotifyColleagues<TMessage>(TMessage key, object args = null, bool keepIfMissed = true, [CallerMemberName] string caller = null, [CallerFilePath] string filePath = null, [CallerLineNumber] int line = 0);

        /// <summary>The same as NotifyColleagues (the name that SummaryTreeViewItem uses).</summary>
        Task TriggerColleagues<TMessage>(TMessage key, object args = null, bool keepIfMissed = true, [CallerMemberName] string caller = null, [CallerFilePath] string filePath = null, [CallerLineNumber] int line = 0);

        void CreateChildRelationship(object parent, object child);

        void DestroyChildRelationship(object parent, object child);
    }
}
