/*
 * Holds the loaded adapters and exposes them by role, each role property filtering the single
 * Adapters list by interface. Init swaps in the final adapter set, starts an empty token list and
 * then raises ContainerReady.
 */
using System.Collections.Generic;
using System.Linq;
using Honeycomb.Sdk.v1_0;
using Honeycomb.Sdk.v1_0.Adapter.Application;
using Honeycomb.Sdk.v1_0.Adapter.Notification;
using Honeycomb.Sdk.v1_0.Adapter.Security;
using Honeycomb.Sdk.v1_0.Adapter.Service;
using Honeycomb.Sdk.v1_0.Adapter.View;
using Honeycomb.Sdk.v1_2.Container.Events;

namespace Honeycomb.Core
{
    public class HoneycombContainer : IHoneycombContainer, IContainerReady
    {
        public event ContainerReadyHandler ContainerReady;

        /// <summary>
        /// These are filtered again on each enumeration, so after Init they reflect the new
        /// Adapters list.
        /// </summary>
        public IEnumerable<IAdapterApplication> Applications => Adapters?.OfType<IAdapterApplication>();
        public IEnumerable<IAdapterService> Services => Adapters?.OfType<IAdapterService>();
        public IEnumerable<IAdapterNotification> NotificationServices => Adapters?.OfType<IAdapterNotification>();
        public IEnumerable<IAdapterView> Views => Adapters?.OfType<IAdapterView>();
        public IEnumerable<IAdapterSecurity> Securities => Adapters?.OfType<IAdapterSecurity>();
        public IList<ISecurityToken> SecurityTokens { get; private set; }
        public IList<IAdapter> Adapters { get; private set; }
        
        public HoneycombContainer()
        {
            Adapters = new List<IAdapter>();
            SecurityTokens = new List<ISecurityToken>();
        }

        internal void Init(IEnumerable<IAdapter> i_Adapters)
        {
            // A list passed in is kept rather than copied, any other sequence is copied, and null
            // becomes an empty list.
            Adapters = i_Adapters as IList<IAdapter> ?? new List<IAdapter>(i_Adapters ?? Enumerable.Empty<IAdapter>());
            SecurityTokens = new List<ISecurityToken>();
            // Raised last, so handlers see the new adapters and the emptied token list; with no
            // handlers this does nothing.
            ContainerReady?.Invoke(this);
        }
    }
}
