/*
 * Converts this project's LogLevel enum to NLog's LogLevel, mapping each name to the NLog level of
 * the same name.
 */
using System;

using Cannoli.v5_0.Interfaces;

using NLog;

using LogLevel = Cannoli.v5_0.Interfaces.LogLevel;


namespace Cannoli.v5_0.Logging
    {
    public static class LogLevelAdapter
        {
        /// <summary>
        /// This is an extension method, so level.Adapt() works. Each of the seven named values
        /// returns NLog's matching static instance.
        /// </summary>
        public static NLog.LogLevel Adapt(this LogLevel i_Level)
            {
            switch (i_Level)
                {
                case LogLevel.Trace:
                    return NLog.LogLevel.Trace;
                case LogLevel.Debug:
                    return NLog.LogLevel.Debug;
                case LogLevel.Info:
                    return NLog.LogLevel.Info;
                case LogLevel.Warn:
                    return NLog.LogLevel.Warn;
                case LogLevel.Error:
                    return NLog.LogLevel.Error;
                case LogLevel.Fatal:
                    return NLog.LogLevel.Fatal;
                case LogLevel.Off:
                    return NLog.LogLevel.Off;
                // Any other value, such as one cast from an int outside the enum, throws
                // ArgumentOutOfRangeException naming i_Level.
                default:
                    throw new ArgumentOutOfRangeException(nameof(i_Level));
                }
            }
        }
    }
