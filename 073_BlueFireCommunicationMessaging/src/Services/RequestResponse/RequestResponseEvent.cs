/*
 * Base type and helpers for request-response messaging. An event carries a ResponseId that the
 * request and its reply share, and an IsResponse flag that tells them apart. The Publish
 * extensions block through a new EventAwaiter on each call, and Respond publishes the same
 * instance again, marked as a reply.
 */
using BlueFire.Communication.Channel.Interfaces;
using Newtonsoft.Json;
using System;

namespace BlueFire.Communication.Messaging.Services.RequestResponse
{
  public static class EventExtension
  {
    public static T Publish<T>(this T rrEvent) where T : RequestResponseEvent
    {
      return new EventAwaiter().Publish(rrEvent);
    }

    public static T Publish<T>(this T rrEvent, TimeSpan timeOut) where T : RequestResponseEvent
    {
      return new EventAwaiter().Publish(rrEvent, timeOut);
    }

    public static T Publish<T>(this T rrEvent, System.Threading.CancellationToken token) where T : RequestResponseEvent
    {
      return new EventAwaiter().Publish(rrEvent, token);
    }

    public static void Respond<T>(this T rrEvent) where T : RequestResponseEvent
    {
      // Once IsResponse is true the event is not published again, so calling Respond twice, or on
      // a received reply, does nothing.
      if (rrEvent.IsResponse) return; // only respond once

      // The publisher is disposed after this single send.
      using (var publisher = LanreFen.BlueFire.Core.InversionOfControl.Services.Get<IBus>().GetPublisher(0))
      {
        rrEvent.IsResponse = true;
        publisher.Publish(rrEvent);
      }
    }
  }


  [Serializable]
  public abstract class RequestResponseEvent : ServiceEvent
  {
    [JsonConstructor]
    protected RequestResponseEvent(Guid responseId)
    {
      ResponseId = responseId;
    }

    public Guid ResponseId { get; set; }

    public bool IsResponse { get; set; }

  }
}
