using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;

using System;
using System.Threading;

namespace Honeycomb.Sdk.v1_0.Adapter.Notification
{
    /// <summary>
    /// Adapter that finds and attaches links within a notification's link collection.
    /// </summary>
    public interface INotificationLinkInjector : IAdapter
    {
        #region Methods

        /// <summary>
        /// Responsible for inject links to a notification object.
        /// </summary>
        /// <param name="i_Packet">Notification object to inject</param>
        /// <param name="i_CancellationToken">The cancelation token.</param>
        /// <param name="i_Progress">The progress.</param>
        void DetectLinks(LinkCollection i_Packet, CancellationToken? i_CancellationToken = null, IProgress<IProgressProvider> i_Progress = null);

        #endregion
    }
}
