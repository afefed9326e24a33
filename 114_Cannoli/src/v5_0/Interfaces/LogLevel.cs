namespace Cannoli.v5_0.Interfaces
{
    /// <summary>
    /// Log levels in rising order, mapped one to one onto NLog's by LogLevelAdapter.
    /// </summary>
    public enum LogLevel
    {
        Trace = 0,
        Debug,
        Info,
        Warn,
        Error,
        Fatal,
        Off
    }
}
