/*
 * Maps each level of the Cannoli logging enum onto the NLog level with the same name, so code
 * holding a Cannoli level can pass it to NLog through one extension call.
 */
using System;

namespace CyteTix.Core
{
    public static class ExtensionMethods
    {
        #region Methods

        /// <summary>
        /// Extension method to return the correct NLog <see cref="NLog.LogLevel"/> from Cannoli's <see cref="Cannoli.v5_0.Interfaces.LogLevel"/>.
        /// </summary>
        /// <param name="i_Level">The enum value to adapt.</param>
        /// <returns>The correct <see cref="NLog.LogLevel"/> value.</returns>
        public static NLog.LogLevel Adapt(this Cannoli.v5_0.Interfaces.LogLevel i_Level)
        {
            switch (i_Level)
            {
                case Cannoli.v5_0.Interfaces.LogLevel.Trace:
                    return NLog.LogLevel.Trace;
                case Cannoli.v5_0.Interfaces.LogLevel.Debug:
                    return NLog.LogLevel.Debug;
                case Cannoli.v5_0.Interfaces.LogLevel.Info:
                    return NLog.LogLevel.Info;
                case Cannoli.v5_0.Interfaces.LogLevel.Warn:
                    return NLog.LogLevel.Warn;
                case Cannoli.v5_0.Interfaces.LogLevel.Error:
                    return NLog.LogLevel.Error;
                case Cannoli.v5_0.Interfaces.LogLevel.Fatal:
                    return NLog.LogLevel.Fatal;
                // Off becomes NLog's Off level, which turns logging off rather than marking a
                // severity.
                case Cannoli.v5_0.Interfaces.LogLevel.Off:
                    return NLog.LogLevel.Off;
                default:
                    // Any value outside the seven named members, such as an integer cast to the
                    // enum, lands here and throws instead of guessing a level.
                    throw new ArgumentOutOfRangeException(nameof(i_Level));
            }
        }

        #endregion
    }
}
