/*
 * Empty subclass of the v5_0 DummyLogger whose Obsolete attribute makes any use a compile error.
 */
using System;

namespace Cannoli.Infrastructure.Logger
{
    [Obsolete("Use Cannoli.v5_0.Logging.DummyLog instead", true)]
    public class DummyLogger : Cannoli.v5_0.Logging.DummyLogger
    {
    }
}
