/*
 * Times an action with wall-clock DateTime.Now and, when logging is switched on, writes one
 * tab-separated debug line with the caller, target, start ticks, key and whole milliseconds. The
 * message overload wraps its text in a TraceKey and delegates to the TraceKey overload. The logger
 * and the logging switch are static and shared by every caller.
 */
using System;
using System.Runtime.CompilerServices;

namespace Cannoli.Infrastructure
{

    [Obsolete("Use Cannoli.v5_0.Helpers.TimeAudit instead", false)]
    public static class TimeAudit
    {
        private static Cannoli.v5_0.Interfaces.ILogger _logger;
        /// <summary>
        /// Creates a DummyLogger on first read. Assigning null makes the next read create a fresh
        /// one, so Logger is never null when it is used.
        /// </summary>
        public static Cannoli.v5_0.Interfaces.ILogger Logger
        {
            get
            {
                if (_logger == null)
                {
                    _logger = new Cannoli.v5_0.Logging.DummyLogger();
                }

                return _logger;
            }

            set
            {
                _logger = value;
            }
        }

        /// <summary>
        /// Can only be set from outside and is off by default; while it is off, actions still run
        /// but nothing is measured or written.
        /// </summary>
        public static bool EnableLogging { private get; set; }

        public static void Time(Action i_action, [System.ComponentModel.Localizable(false)] string message, [CallerMemberName] string i_caller = null, [CallerFilePath] string i_filePath = null, [CallerLineNumber] int i_line = 0)
        {
            // Key and Target are both the message, so the TraceKey overload takes its indented
            // branch.
            Time(i_action, new TraceKey { Key = message, Target = message }, i_caller, i_filePath, i_line);
        }

        public static void Time(Action i_action, TraceKey i_callBack, string i_caller = null, string i_filePath = null, int i_line = 0)
        {
            DateTime start = DateTime.Now;
            // The action runs without a try/finally, so an exception from it propagates and no
            // timing line is written.
            i_action();

            if (EnableLogging)
            {
                // The cast below truncates, so 12.9 ms is logged as 12.
                TimeSpan endSpan = DateTime.Now - start;
                // Only the file name is kept, so a caller path ending in Views\Main.cs becomes
                // Main.cs; a null or blank path becomes empty.
                i_filePath = !string.IsNullOrWhiteSpace(i_filePath) ? System.IO.Path.GetFileName(i_filePath) : "";
                // A key equal to the target's text, as produced by the message overload, gets ten
                // leading spaces. Otherwise the line starts with the caller, and null TraceKey
                // parts print as empty.
                if (i_callBack != null && i_callBack.Target != null && i_callBack.Key == i_callBack.Target.ToString())
                {
                    // The two branches differ only by a trailing space, which is added when a file
                    // name is present.
                    if (!string.IsNullOrWhiteSpace(i_filePath))
                    {
                        Logger.Debug($"          {i_caller} => ({i_callBack.Target})\t{start.Ticks}\t{i_callBack.Key}\ttook\t{(long)endSpan.TotalMilliseconds}\tms ", i_filePath, i_line);
                    }
                    else
                    {
                        Logger.Debug($"          {i_caller} => ({i_callBack.Target})\t{start.Ticks}\t{i_callBack.Key}\ttook\t{(long)endSpan.TotalMilliseconds}\tms", i_filePath, i_line);
                    }
                }
                else
                {
                    if (!string.IsNullOrWhiteSpace(i_filePath))
                    {
                        Logger.Debug($"{i_caller} => ({i_callBack?.Target})\t{start.Ticks}\t{i_callBack?.Key}\ttook\t{(long)endSpan.TotalMilliseconds}\tms ", i_filePath, i_line);
                    }
                    else
                    {
                        Logger.Debug($"{i_caller} => ({i_callBack?.Target})\t{start.Ticks}\t{i_callBack?.Key}\ttook\t{(long)endSpan.TotalMilliseconds}\tms", i_filePath, i_line);
                    }
                }
            }
        }
    }

    /// <summary>
    /// Pairs a label with any object; TimeAudit compares Key with Target.ToString() to choose the
    /// line format.
    /// </summary>
    public class TraceKey
    {
        public string Key { get; set; }

        public object Target { get; set; }
    }
}
