using System;
using System.Collections.Generic;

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
    public interface IViewModelMediatorContent
    {
        #region IViewModelMediator
        /// <summary>
        /// Id naming the mediator these channels belong to.
        /// </summary>
        string MediatorId { get; }
        /// <summary>
        /// Channel id to callback map; keys are unique, so one action per channel.
        /// </summary>
        Dictionary<string, Action<object>> ChannelList { get; }
        #endregion

        /// <summary>
        /// Returns true when the id already existed, in which case the new action is not stored.
        /// </summary>
        bool AddChannel(string channelId, Action<object> action);

        /// <summary>
        /// Returns false when the id was not present.
        /// </summary>
        bool RemoveChannel(string channelId);

        /// <summary>
        /// After this ChannelList is null, so no further calls are valid.
        /// </summary>
        void Dispose(bool isDisposing = true);
    }
}
