/*
 * Starts WatchReceivePayload on every container adapter implementing the receive-watch interface
 * for T, and returns the started tasks without awaiting them. A missing token becomes
 * CancellationToken.None, and no matching adapters gives an empty array.
 */
using System.Linq;
using System.Threading;
using System.Threading.Tasks;
using Honeycomb.Sdk.v1_0;
using Honeycomb.Sdk.v1_0.Adapter.Application.Progress;
using Honeycomb.Sdk.v1_1.Adapter.Watch.EventArgs;

namespace Honeycomb.Sdk.v1_1.Adapter.Watch
{
  public static class AdapterReceiveWatchExtensions
  {
    public static Task[] SendToReceiveWatchAdapters<T>(this IHoneycombContainer i_Container, T i_Payload, CancellationToken? i_CancellationToken = null, System.IProgress<IProgressProvider> i_Progress = null) where T  : EventArgsWatchBase
    {
      var tasks = new System.Collections.Generic.List<Task>();

      var list = i_Container.Adapters.OfType<IAdapterReceiveWatchGeneric<T>>();
      foreach (var adapter in list)
      {
        tasks.Add(adapter.WatchReceivePayload(i_Payload, i_CancellationToken ?? CancellationToken.None, i_Progress));
      }

      return tasks.ToArray();
    }
  }
}
