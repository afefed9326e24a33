/*
 * Keeps two registries of callbacks keyed by a Type, one for the begin broadcast and one for the
 * end broadcast. Registering adds a callback to that type's list, and creates the list on first
 * use. Unregistering drops a type's whole list. StartChannelBroadcast calls the begin callbacks
 * one after another on the caller's thread. StopChannelBroadcast runs the end callbacks as
 * thread-pool tasks and blocks until every one has finished. Dispose empties both registries.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;

namespace Honeycomb.Sdk.v1_0.Adapter.Events
{
  public class ChannelProvider : IDisposable
  {
    /// <summary>
    /// Each key maps to a list with at least one callback, because a key is only created together
    /// with its first callback and is removed as a whole.
    /// </summary>
    private readonly Dictionary<Type, List<Action<IEventObject, IEventChannel>>> _startEventChannels = new Dictionary<Type, List<Action<IEventObject,IEventChannel>>>();
    private readonly Dictionary<Type, List<Action<IEventObject, IEventChannel>>> _endEventChannels = new Dictionary<Type, List<Action<IEventObject,IEventChannel>>>();

    public void RegisterBeginBroadcast<T>(Action<IEventObject, IEventChannel> i_Registration) where T : IEventChannelPublisher
    {
      RegisterBeginBroadcast(typeof(T), i_Registration);
    }

    public void RegisterBeginBroadcast(Type i_Type, Action<IEventObject, IEventChannel> i_Registration)
    {
      // The same delegate can be registered twice, and it is then invoked twice per broadcast.
      if (_startEventChannels.ContainsKey(i_Type))
      {
        var eventChannel = _startEventChannels[i_Type];
        eventChannel.Add(i_Registration);
      }
      else
      {
        _startEventChannels.Add(i_Type, new List<Action<IEventObject, IEventChannel>>{ i_Registration});
      }
    }

    public void RegisterEndBroadcast<T>(Action<IEventObject, IEventChannel> i_Registration) where T : IEventChannelPublisher
    {
      RegisterEndBroadcast(typeof(T), i_Registration);
    }

    public void RegisterEndBroadcast(Type i_Type, Action<IEventObject, IEventChannel> i_Registration)
    {
      if (_endEventChannels.ContainsKey(i_Type))
      {
        var eventChannel = _endEventChannels[i_Type];
        eventChannel.Add(i_Registration);
      }
      else
      {
        _endEventChannels.Add(i_Type, new List<Action<IEventObject, IEventChannel>> { i_Registration });
      }
    }

		/// <summary>
		/// Removes every begin callback for T at once, since a single callback cannot be removed; a
		/// type with no entry is ignored.
		/// </summary>
		public void UnRegisterBeginBroadcast<T>() where T : IEventChannelPublisher
		{
      if (_startEventChannels.ContainsKey(typeof(T)))
        _startEventChannels.Remove(typeof(T));
		}

		public void UnRegisterEndBroadacast<T>() where T : IEventChannelPublisher
		{
      if (_endEventChannels.ContainsKey(typeof(T)))
        _endEventChannels.Remove(typeof(T));
    }


    /// <summary>
    /// Callbacks run in registration order, and an exception from one stops the rest and reaches
    /// the caller.
    /// </summary>
    internal void StartChannelBroadcast(Type i_Type, IEventObject i_Adapter, IEventChannel i_EventChannel)
    {
      if (_startEventChannels.ContainsKey(i_Type))
      {
        var channels = _startEventChannels[i_Type];
        foreach (var channel in channels)
        {
          channel(i_Adapter, i_EventChannel);
        }
      }
    }

    internal void StopChannelBroadcast(Type i_Type, IEventObject i_Adapter, IEventChannel i_EventChannel)
    {
      if (_endEventChannels.ContainsKey(i_Type))
      {
        var channels = _endEventChannels[i_Type];

        // The end callbacks may run concurrently and in any order; WaitAll throws an
        // AggregateException if any of them throws.
        Task.WaitAll(channels.Select(i_Channel => Task.Run(() => i_Channel(i_Adapter, i_EventChannel))).ToArray());
      }
    }

    /// <summary>
    /// Clearing only drops the registrations; later Register calls work again, and until then
    /// broadcasts do nothing.
    /// </summary>
    public void Dispose()
    {
      _startEventChannels.Clear();
      _endEventChannels.Clear();
    }
  }
}
