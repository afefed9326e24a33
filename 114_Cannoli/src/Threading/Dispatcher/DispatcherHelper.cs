/*
 * Old-namespace subclass of the newer dispatcher helper that hands its logger to the base;
 * referencing it is a compile error.
 */
using System;
using Cannoli.v5_0.Interfaces;

namespace Cannoli.Threading.Dispatcher
{
    [Obsolete("Use Cannoli.v5_0.Helpers.DispatcherHelper instead", true)]
    public class DispatcherHelper : v5_0.Helpers.DispatcherHelper
    {
        public DispatcherHelper( ILogger i_Logger ) : base( i_Logger )
        {
        }
    }
}
