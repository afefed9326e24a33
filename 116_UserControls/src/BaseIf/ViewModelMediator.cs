using System;
using Cannoli.v5_0.Interfaces;
using Cannoli.v5_0.Messaging;

namespace UserControls.BaseIf
{
    /// <summary>
    /// Defines common members of all MVVM/PresentationModel colleagues (view models).
    /// In MVVM/PresentationModel pattern the ViewModels don't know each other directly,
    /// however they have to talk to each other sometimes and want to do that in a loosely
    /// coupled manner.
    /// The in this library implemented Messenger is a Mediator that allows
    /// a set of colleagues to easily register themselves for certain messages
    /// and then broadcast those messages without knowing the listeners which handles
    /// those messages themself.
    ///
    /// IMediator represents the abstraction level above Mediator and LocalMessenger.
    /// Colleagues only get in contact with the abstract class and also don't care
    /// if they use the Mediator or LocalMessenger implementation. It's set from outside.
    /// </summary>
    internal sealed class ViewModelMediator : IViewModelMediator
    {
        #region IViewModelMediator
        /// <summary>
        /// Content is nulled on Dispose, so every member below guards against null.
        /// </summary>
        public IViewModelMediatorContent Content { get; private set; }
        #endregion

        /// <summary>
        /// Constructor
        /// </summary>
        public ViewModelMediator(IViewModelMediatorContent content)
        {
            Content = content;

            // Each mediator owns its own Cannoli Mediator, so channels registered here are seen
            // only by notifications sent through this instance.
            Mediator = new Cannoli.v5_0.Messaging.Mediator();
        }

        /// <summary>
        /// Register channel with specific action
        /// </summary>
        public void Register()
        {
            // Nothing to register before content is supplied or after it was disposed.
            if (Content == null || Content.ChannelList == null)
            {
                return;
            }
            // channelId = Mediator ID
            // Mediator ID = Channel ID
            // action = notify action (Relay Command)
            foreach (var ele in Content.ChannelList)
            {
                // Keys already registered are skipped, so calling Register twice does not add
                // duplicate handlers.
                if (Mediator.IsKeyRegistered(ele.Key) == false)
                {
                    Mediator.Register(key: ele.Key, action: ele.Value);
                }
            }
        }

        /// <summary>
        /// UnRegister channel with specific action
        /// </summary>
        public void UnRegister()
        {
            if (Content == null || Content.ChannelList == null)
            {
                return;
            }
            foreach (var ele in Content.ChannelList)
            {
                // Removal is by action, not key, so the same delegate instance stored in
                // ChannelList must still be there when UnRegister runs.
                Mediator.UnRegister(action: ele.Value);
            }
        }

        /// <summary>
        /// Notify all channel
        /// </summary>
        /// <param name="channelId"></param>
        /// <param name="args"></param>
        /// <returns></returns>
        public System.Threading.Tasks.Task Notify(string channelId, IViewModelData args)
        {
            System.Threading.Tasks.Task task = null;
            // Unknown channels return a null Task rather than throwing; callers awaiting the
            // result must check for null first.
            if (channelId == null || Content == null || Content.ChannelList.ContainsKey(channelId) == false)
            {
                return task;
            }
            task = Mediator.NotifyColleagues(key: channelId, args: args);
            return task;
        }

        /// <summary>
        /// Notify all channel
        /// </summary>
        /// <param name="channelId"></param>
        /// <param name="args"></param>
        /// <returns></returns>
        public System.Threading.Tasks.Task Notify(string channelId, object args)
        {
            System.Threading.Tasks.Task task = null;
            if (channelId == null || Content == null || Content.ChannelList.ContainsKey(channelId) == false)
            {
                return task;
            }
            task = Mediator.NotifyColleagues(key: channelId, args: args);
            return task;
        }

        /// <summary>
        /// UnRegister runs before Content is disposed because it enumerates Content.ChannelList,
        /// which Dispose clears and nulls.
        /// </summary>
        public void Dispose(bool isDisposing = true)
        {
            // From the finalizer isDisposing is false and nothing is touched, since the content
            // may already be finalized.
            if (isDisposing)
            {
                UnRegister();
                if (Content != null)
                {
                    Content.Dispose(isDisposing);
                    Content = null;
                }
                GC.SuppressFinalize(this);
            }
        }

        ~ViewModelMediator()
        {
            Dispose(false);
        }

        /// <summary>
        /// Per-instance Cannoli Mediator, so that the registrations of the channels
        /// are held by this object instead of a shared application-wide mediator.
        /// </summary>
        private IMediator Mediator { get; set; }
    }
}
