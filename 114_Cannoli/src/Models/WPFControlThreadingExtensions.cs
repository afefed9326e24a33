using System.Diagnostics.Contracts;
using System.Threading;
using System.Windows.Threading;

namespace Cannoli.Models
{
    public static class WPFControlThreadingExtensions
    {
        /// <summary>
        /// Dispatches a method call on the Dispatcher thread using the specified priority.
        /// </summary>
        public static void InvokeIfRequired(this System.Windows.Threading.Dispatcher i_disp, System.Action i_dotIt, DispatcherPriority i_priority)
        {
            Contract.Requires<System.ArgumentNullException>(i_disp != null);
            // On the dispatcher thread the action runs inline and the priority is ignored.
            // Otherwise Invoke blocks until the action completes, and the action's exceptions
            // reach the caller.
            if (i_disp.Thread != Thread.CurrentThread)
            {
                i_disp.Invoke(i_priority, i_dotIt);
            }
            else
            {
                i_dotIt();
            }
        }
    }
}
