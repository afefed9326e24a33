using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;
using Honeycomb.Sdk.v1_0.Adapter.Security;

using System;
using System.Collections.Generic;
using System.Threading;
using System.Threading.Tasks;

namespace Honeycomb.Sdk.v1_0.Adapter.Notification
{
    /// <summary>
    /// Notification adapter able to fetch notifications; the string in the returned tuple comes
    /// back alongside the list.
    /// </summary>
    public interface INotificationsGet : IAdapterNotification
    {
        #region Events

        /// <summary>
        /// Occurs when a notification is obtained.
        /// </summary>
        event NotificationHandler NotificationAdded;

        #endregion

        #region Methods

        /// <summary>
        /// Gets a list of notifications the user has access to.
        /// </summary>
        /// <param name="i_SecurityTokens">The security tokens.</param>
        /// <param name="i_CancellationToken">The cancellation token.</param>
        /// <param name="i_Progress">The progress.</param>
        /// <returns><see cref="Task{Tuple{IList{INotification}, string}}"/></returns>
        Task<Tuple<IList<INotification>, string>> Get(IList<ISecurityToken> i_SecurityTokens, CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null);

        #endregion
    }
}
