/*
 * Old-namespace subclass of the newer NLog adapter; because it is obsolete as an error, any
 * reference to it fails to compile.
 */
using System;

using NLog;
using NLog.Config;
using Cannoli.Infrastructure.Logger;

namespace Cannoli.Logger
{
    [Obsolete("Use Cannoli.v5_0.Logging.NLoggerAdapter instead", true)]
    public class NLoggerAdapter : v5_0.Logging.NLoggerAdapter
    {
	    public NLoggerAdapter()
	    {
	    }
	}
}
