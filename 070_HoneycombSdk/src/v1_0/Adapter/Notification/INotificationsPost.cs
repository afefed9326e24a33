using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;

using System;
using System.Threading;
using System.Threading.Tasks;

namespace Honeycomb.Sdk.v1_0.Adapter.Notification
{
    /// <summary>
    /// Represents the notification post interface.
    /// </summary>
    /// <seealso cref="Honeycomb.Sdk.v1_0.Adapter.Notification.IAdapterNotification" />
    public interface INotificationsPost : IAdapterNotification
    {
        #region Events

        /// <summary>
        /// Raised after a notification is posted; the handler can return a different INotification
        /// instance.
        /// </summary>
        event NotificationHandler NotificationPosted;

        #endregion

        #region Methods

        /// <summary>
        /// Posts a notification.
        /// </summary>
        /// <param name="i_Notification">The notification.</param>
        /// <param name="i_CancellationToken">The cancellation token.</param>
        /// <param name="i_Progress">The progress.</param>
        /// <returns><see cref="Task{Boolean}"/></returns>
        Task<bool> Post(INotification i_Notification, CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null);

        #endregion
    }
}
