/*
 * Old dispatcher helper name kept for callers; inherits everything from v5_0.
 */
using System;

namespace Cannoli.Threading.Dispatcher
{
    [Obsolete("Use Cannoli.v5_0.Interfaces.IDispatcherHelper instead", false)]
    public interface IDispatcherHelper : v5_0.Interfaces.IDispatcherHelper
    {
    }
}
