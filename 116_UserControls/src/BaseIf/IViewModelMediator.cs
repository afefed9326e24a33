using System.Threading.Tasks;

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
    public interface IViewModelMediator
    {
        #region IViewModelMediator
        /// <summary>
        /// Holds the channel map; Dispose releases and nulls it, so later calls become no-ops.
        /// </summary>
        IViewModelMediatorContent Content { get; }
        #endregion

        /// <summary>
        /// Register channel with specific action
        /// </summary>
        void Register();

        /// <summary>
        /// UnRegister channel with specific action
        /// </summary>
        void UnRegister();

        /// <summary>
        /// Notify all channel
        /// </summary>
        /// <param name="channelId"></param>
        /// <param name="args"></param>
        /// <returns></returns>
        Task Notify(string channelId, IViewModelData args);

        /// <summary>
        /// Notify all channel
        /// </summary>
        /// <param name="channelId"></param>
        /// <param name="args"></param>
        /// <returns></returns>
        Task Notify(string channelId, object args);

        /// <summary>
        /// Disposing also disposes the Content it holds.
        /// </summary>
        void Dispose(bool isDisposing = true);
    }
}
