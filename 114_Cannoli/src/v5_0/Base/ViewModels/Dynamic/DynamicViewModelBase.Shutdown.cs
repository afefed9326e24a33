// Members that CyteTix.StartPage.Shutdown calls.
using System.Threading;

namespace Cannoli.v5_0.Base.ViewModels.Dynamic
{
    public abstract partial class DynamicViewModelBase
    {
        /// <summary>
        /// The one thread that runs the queued notifications of every derived model.
        /// </summary>
        private static Thread _processor;

        /// <summary>
        /// Stops the shared notification thread for all instances, as SimpleModelBase.Shutdown does
        /// for its own; queued notifications are dropped and nothing restarts the thread.
        /// </summary>
        public static void Shutdown()
        {
            try
            {
                _processor?.Abort();
            }
            catch
            {
                // ignored
            }
        }
    }
}
