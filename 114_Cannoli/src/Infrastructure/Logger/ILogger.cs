/*
 * Old logger name kept for callers; inherits everything from v5_0.
 */
using System;

namespace Cannoli.Infrastructure.Logger
{
    [Obsolete("Use Cannoli.v5_0.Interfaces.ILogger instead", false)]
    public interface ILogger : v5_0.Interfaces.ILogger
    {
    }
}
