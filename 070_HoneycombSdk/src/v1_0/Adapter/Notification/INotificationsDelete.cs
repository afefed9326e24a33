using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;

using System;
using System.Threading;
using System.Threading.Tasks;

namespace Honeycomb.Sdk.v1_0.Adapter.Notification
{
    /// <summary>
    /// Defines the event which will be invoked when a notification is added, posted, updated or deleted.
    /// </summary>
    /// <param name="i_Notification">The notification.</param>
    /// <returns><see cref="INotification"/></returns>
    public delegate INotification NotificationHandler(INotification i_Notification);

    /// <summary>
    /// Notification adapter able to remove notifications from the back end.
    /// </summary>
    public interface INotificationsDelete : IAdapterNotification
    {
        #region Events

        /// <summary>
        /// Occurs when the notification has been deleted.
        /// </summary>
        event NotificationHandler NotificationDeleted;

        #endregion

        #region Methods

        /// <summary>
        /// Deletes a notification from the back end.
        /// </summary>
        /// <param name="i_Notification">The notification to delete.</param>
        /// <param name="i_CancellationToken">The cancellation token.</param>
        /// <param name="i_Progress">The progress.</param>
        /// <returns><see cref="Task{Boolean}"/></returns>
        Task<bool> Delete(INotification i_Notification, CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null);

        #endregion
    }
}
