using System;
using Cannoli.v5_0.Interfaces;

namespace CyteTix.Extensions
{
  public static partial class ExtensionMethods
  {
    /// <summary>
    /// Adapts the Cannoli v5.0 log level to NLog's log level.
    /// </summary>
    /// <param name="i_Level">The cannoli log level.</param>
    /// <returns>Nlog's log level</returns>
    /// <exception cref="System.ArgumentOutOfRangeException">i_Level</exception>
    public static NLog.LogLevel Adapt(this LogLevel i_Level)
    {
      // Maps each level one to one; Information becomes Info and Critical becomes Fatal.
      switch (i_Level)
      {
        case LogLevel.Trace:
          return NLog.LogLevel.Trace;
        case LogLevel.Debug:
          return NLog.LogLevel.Debug;
        case LogLevel.Information:
          return NLog.LogLevel.Info;
        case LogLevel.Warning:
          return NLog.LogLevel.Warn;
        case LogLevel.Error:
          return NLog.LogLevel.Error;
        case LogLevel.Critical:
          return NLog.LogLevel.Fatal;
        case LogLevel.None:
          return NLog.LogLevel.Off;
      }

      // Any value outside the cases above, such as a cast integer, throws.
      throw new ArgumentOutOfRangeException(nameof(i_Level));
    }
  }
}
