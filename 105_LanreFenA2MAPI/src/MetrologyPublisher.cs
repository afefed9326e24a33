using BlueFire.Communication.Channel.Interfaces;
using BlueFire.Communication.Messaging;
using System;

namespace LanreFen.A2M.API
  {
  /// <summary>
  /// Wraps another publisher and stamps every outgoing event as sent by ExternalMetrology (the
  /// component's own sender, which it skips on receipt); all other members pass straight through.
  /// </summary>
  public class MetrologyPublisher : IPublisher
    {
    private readonly IPublisher _publisher;
    public MetrologyPublisher( IPublisher publisher )
      {
      _publisher = publisher;
      }

    public void Dispose()
      {
      _publisher.Dispose( );
      }

    public void Publish( Event data )
      {
      // This overwrites any sender the caller set on the event.
      data.Sender = SenderComponent.ExternalMetrology;
      _publisher.Publish( data );
      }

    public void AccumulateDataEvents()
      {
      _publisher.AccumulateDataEvents( );
      }

    public void Release()
      {
      _publisher.Release( );
      }

    public String Key => _publisher.Key;
    }
  }
