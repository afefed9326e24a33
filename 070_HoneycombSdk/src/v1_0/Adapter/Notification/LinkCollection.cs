/*
 * Holds a text together with its links and a notification; only Links is created by the
 * constructor, as an empty list.
 */
using System.Collections.Generic;

namespace Honeycomb.Sdk.v1_0.Adapter.Notification
{
  public class LinkCollection
  {
    public string OriginalText { get; set; }

    public List<INotificationLink> Links { get; set; }

    public INotification Notification { get; set; }

    public LinkCollection()
    {
      Links = new List<INotificationLink>();
    }
  }
}
