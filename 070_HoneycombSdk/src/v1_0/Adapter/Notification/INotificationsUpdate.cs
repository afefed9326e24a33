/*
 * Notification adapter that updates a notification asynchronously and reports the outcome as a
 * bool. It raises NotificationUpdated through the shared NotificationHandler delegate, which
 * returns an INotification. The cancellation token and progress reporter are optional.
 */
using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;

using System;
using System.Threading;
using System.Threading.Tasks;

namespace Honeycomb.Sdk.v1_0.Adapter.Notification
{
    public interface INotificationsUpdate : IAdapterNotification
    {
        #region Events

        event NotificationHandler NotificationUpdated;

        #endregion

        #region Methods

        Task<bool> Update(INotification i_Notification, CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null);

        #endregion
    }
}
