using Honeycomb.Sdk.v1_0.Adapter.View;

using System;

namespace Honeycomb.Sdk.v1_0.Adapter.Notification
{
    /// <summary>
    /// Represents the notification object type.
    /// </summary>
    public interface INotification
    {
        #region Properties

        /// <summary>
        /// Gets the notification id.
        /// </summary>
        string Id { get; }

        /// <summary>
        /// Gets or sets the notification title.
        /// </summary>
        string Title { get; set; }

        /// <summary>
        /// Gets or sets the notification message.
        /// </summary>
        string Body { get; set; }

        /// <summary>
        /// Gets or sets the datetime at which the notification was created.
        /// </summary>
        DateTime DateTime { get; set; }

        /// <summary>
        /// Gets or sets the user responsible for creating the notification.
        /// </summary>
        string CreatedBy { get; set; }

        /// <summary>
        /// Gets or sets the notification type.
        /// </summary>
        NotificationType NotificationType { get; set; }

        /// <summary>
        /// Gets or sets the datetime at which the notification expires.
        /// </summary>
        DateTime ExpirationTime { get; set; }

        /// <summary>
        /// Gets or sets the view shown as a Tile on the dashboard to act on this notification.
        /// </summary>
        IView Tile { get; set; }

        /// <summary>
        /// Untyped slot; the contract puts no restriction on what it holds.
        /// </summary>
        object Token { get; set; }

        /// <summary>
        /// Determines is the notification has been marked as sent to the back end.
        /// </summary>
        bool IsBusy { get; set; }

        #endregion
    }
}
