/*
 * Turns the bus's one-way publishing into a blocking request and answer. Each Publish overload
 * subscribes to the event type, records the request's ResponseId, publishes, then blocks the
 * caller until OnEventArrived sees the matching answer, a timeout elapses or a token is cancelled.
 * The publishing thread and the subscription callback share _expectedResponseId, _response and the
 * wait handle. After a completed wait the overload disposes the awaiter, so an instance serves one
 * request, and the extension methods create a new one per call.
 */
using BlueFire.Communication.Channel.Interfaces;
using LanreFen.BlueFire.Core.Threading;
using System;
using System.Threading;

namespace BlueFire.Communication.Messaging.Services.RequestResponse
{
  public class EventAwaiter : IDisposable
  {
    private readonly ISubscriber _subscriber;
    private readonly IPublisher _publisher;
    private readonly ManualResetEventSlim _awaiter = new AsyncWaitHandle(false);
    /// <summary>
    /// The callback writes this before setting the handle, and the publishing thread reads it only
    /// after the wait ends.
    /// </summary>
    private object _response;
    private Guid _expectedResponseId;

    public EventAwaiter()
    {
      var bus = LanreFen.BlueFire.Core.InversionOfControl.Services.Get<IBus>();
      _subscriber = bus.GetSubscriber(0);
      _publisher = bus.GetPublisher(0);

    }

    public T Publish<T>(T request, CancellationToken token) where T: RequestResponseEvent
    {
      // The subscription, the expected id and the Reset all happen before publishing, so an answer
      // that arrives at once is still caught.
      _subscriber.Subscribe<T>(OnEventArrived);
      _expectedResponseId = request.ResponseId;
      _awaiter.Reset();

      _publisher.Publish(request);

      _awaiter.Wait(token);
      Dispose();

      return _response as T;
    }

    public T Publish<T>(T request, TimeSpan timeOut) where T : RequestResponseEvent
    {
      _subscriber.Subscribe<T>(OnEventArrived);
      _expectedResponseId = request.ResponseId;
      _awaiter.Reset();

      _publisher.Publish(request);

      // If the timeout elapses first, _response is still null, so the method returns null.
      _awaiter.Wait(timeOut);
      Dispose();

      return _response as T;
    }

    public T Publish<T>(T request) where T : RequestResponseEvent
    {
      _subscriber.Subscribe<T>(OnEventArrived);
      _expectedResponseId = request.ResponseId;
      _awaiter.Reset();

      _publisher.Publish(request);

      _awaiter.Wait();
      Dispose();

      return _response as T;
    }

    public void Dispose()
    {
      _awaiter?.Dispose();
      _subscriber?.Dispose();
      _publisher?.Dispose();
    }

    /// <summary>
    /// Also sees the request that was itself just published, since it carries the same id; only
    /// the answer (IsResponse) releases the wait.
    /// </summary>
    private void OnEventArrived<T>(T response) where T : RequestResponseEvent
    {
      if (response.ResponseId != _expectedResponseId || !response.IsResponse) return;
      _response = response;
      _awaiter.Set();
    }
  }
}
