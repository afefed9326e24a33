/*
 * Declares the container interface, which exposes adapters grouped by kind together with security
 * tokens. Also declares the base adapter interface, whose only member is a string identity.
 */
using System;
using System.Collections.Generic;
using Microsoft.Win32;
using Honeycomb.Sdk.v1_0.Adapter.Application;
using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;
using Honeycomb.Sdk.v1_0.Adapter.Notification;
using Honeycomb.Sdk.v1_0.Adapter.Security;
using Honeycomb.Sdk.v1_0.Adapter.Service;
using Honeycomb.Sdk.v1_0.Adapter.View;
namespace Honeycomb.Sdk.v1_0 {
   public interface IHoneycombContainer
   {
      IEnumerable<Adapter.Application.IAdapterApplication> Applications { get; }

      IEnumerable<Adapter.Service.IAdapterService> Services { get; }

      IEnumerable<Adapter.Notification.IAdapterNotification> NotificationServices { get; }

      IEnumerable<Adapter.View.IAdapterView> Views { get; }

      IEnumerable<Adapter.Security.IAdapterSecurity> Securities { get; }

      /// <summary>
      /// Unlike the per-kind enumerables above, Adapters and SecurityTokens are lists, so callers
      /// can index and count them.
      /// </summary>
      IList<IAdapter> Adapters { get; }

      IList<Adapter.Security.ISecurityToken> SecurityTokens { get; }
   }

   public interface IAdapter
   {
      String Identity { get; }
   }
}
