/*
 * Declares operations for running an action through a WPF dispatcher, either asynchronously as a
 * Task or synchronously, waiting at a dispatcher priority, and checking thread access.
 */
using System;
using System.Threading.Tasks;
using System.Windows.Threading;
using Cannoli.UnityBootstrap;

namespace Core.Bootstrapper.Interfaces
{
  [Unity(Type = UnityType.Concern)]
  public interface IDispatcherHelper
  {
    Task BeginInvoke(Action i_action, string caller = null, int line = 0, string filePath = null);

    void Invoke(Action i_action, string caller = null, int line = 0, string filePath = null);

    void Wait(DispatcherPriority i_priority = DispatcherPriority.ApplicationIdle);

    bool CheckAccess();
  }
}
