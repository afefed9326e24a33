/*
 * Extension that converts the library's LogLevel into the NLog level of the same name, one case
 * per level.
 */
using System;
using Cannoli.Infrastructure.Logger;

namespace Cannoli.Logger
{
    /// <summary>
    /// The true flag turns any reference to this class into a compile error, which points callers
    /// to the newer adapter.
    /// </summary>
    [Obsolete("Use Cannoli.v5_0.Logging.LogLevelAdapter instead", true)]
    public static class LogLevelAdapter
    {
        public static NLog.LogLevel Adapt( this LogLevel level )
        {
            switch( level )
            {
                case LogLevel.Trace:
                {
                    return NLog.LogLevel.Trace;
                }
                case LogLevel.Debug:
                {
                    return NLog.LogLevel.Debug;
                }
                case LogLevel.Info:
                {
                    return NLog.LogLevel.Info;
                }
                case LogLevel.Warn:
                {
                    return NLog.LogLevel.Warn;
                }
                case LogLevel.Error:
                {
                    return NLog.LogLevel.Error;
                }
                case LogLevel.Fatal:
                {
                    return NLog.LogLevel.Fatal;
                }
                case LogLevel.Off:
                {
                    return NLog.LogLevel.Off;
                }
                default:
                {
                    // Any other value, such as an integer cast to LogLevel, throws instead of
                    // being mapped.
                    throw new ArgumentOutOfRangeException( "level" );
                }
            }
        }
    }
}
