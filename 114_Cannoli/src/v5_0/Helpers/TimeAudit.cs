using System;
using System.Diagnostics;
using System.IO;
using Cannoli.v5_0.Base;
using Cannoli.v5_0.Interfaces;
using Cannoli.v5_0.Logging;
using Cannoli.v5_0.Messaging;

namespace Cannoli.v5_0.Helpers
{
    /// <summary>
    /// TimeAudit is used to debug code and measure the difference between two points in time.
    /// </summary>
    public static class TimeAudit
    {
        private static ILogger? _logger;

        public static ILogger Logger
        {
            // When nothing has been assigned, a DummyLogger is created on first read and kept, so
            // this property never returns null.
            get => _logger ?? (_logger = new DummyLogger());
            set => _logger = value;
        }

        /// <summary>
        /// Whether to write the result to the logger or not.
        /// </summary>
        public static bool EnableLogging
        {
            // Only this class reads the switch; callers can turn it on or off but not query it.
            private get;
            set;
        }

        /// <summary>
        /// Times the specified action.
        /// </summary>
        /// <param name="i_Action">The action to execute.</param>
        /// <param name="i_Message">The message.</param>
        /// <param name="i_Caller">The caller.</param>
        /// <param name="i_FilePath">The file path.</param>
        /// <param name="i_Line">The line.</param>
        /// <remarks>The i_Caller and i_Line parameters are optional and can be stripped.</remarks>
        public static void Time(Action i_Action, [System.ComponentModel.Localizable(false)] string i_Message,
            [System.Runtime.CompilerServices.CallerMemberName] string? i_Caller = null,
            [System.Runtime.CompilerServices.CallerFilePath] string? i_FilePath = null,
            [System.Runtime.CompilerServices.CallerLineNumber] int i_Line = 0)
        {
            // Key and Target are the same message here, so the overload below always writes this
            // entry in its indented form (unless the message is null).
            Time(i_Action, new TraceKey() { Key = i_Message, Target = i_Message }, i_Caller, i_FilePath, i_Line);
        }

        /// <summary>
        /// Times the specified action with callback key for building a table.
        /// </summary>
        /// <param name="i_Action">The i_action to execute.</param>
        /// <param name="i_CallBack">The callback key to match up beginning and end of the action.</param>
        /// <param name="i_Caller">The caller.</param>
        /// <param name="i_FilePath">The file path.</param>
        /// <param name="i_Line">The line.</param>
        /// <remarks>The callback key is useful when developing supplementary logging software that builds a table (tall skinny) of begin/end call back keys with the timespan between.</remarks>
        public static void Time(Action i_Action, TraceKey i_CallBack,
            string i_Caller = null,
            string i_FilePath = null,
            int i_Line = 0)
        {
            // The action always runs; only the measuring and logging depend on EnableLogging.
            DateTime dateTime = DateTime.Now;
            i_Action.Invoke();
            if (EnableLogging)
            {
                // The whole total of milliseconds in the span is written, so an action taking
                // 1,250 ms is written as 1250.
                TimeSpan timeSpan = DateTime.Now - dateTime;
                // Only the file name is kept, without its directory; a null or blank path becomes
                // an empty string.
                i_FilePath = !string.IsNullOrWhiteSpace(i_FilePath) ? Path.GetFileName(i_FilePath) : "";
                // Entries whose key equals the target's text, as built by the message overload,
                // are indented ten spaces to set them apart from entries with a distinct key.
                if (i_CallBack?.Target != null && i_CallBack.Key == i_CallBack.Target.ToString())
                {
                    // The two messages differ only by a trailing space after "ms" when a file name
                    // is present.
                    if (!string.IsNullOrWhiteSpace(i_FilePath))
                    {
                        // Tab-separated columns (start ticks, key, "took", elapsed ms) let the
                        // output be loaded as a begin/end table.
                        Logger.Debug($"          {i_Caller} => ({i_CallBack.Target})\t{dateTime.Ticks}\t{i_CallBack.Key}\ttook\t{(long)timeSpan.TotalMilliseconds}\tms ", i_FilePath,
                            i_Line);
                    }
                    else
                    {
                        Logger.Debug(
                            $"          {i_Caller} => ({i_CallBack.Target})\t{dateTime.Ticks}\t{i_CallBack.Key}\ttook\t{(long)timeSpan.TotalMilliseconds}\tms", i_FilePath, i_Line);
                    }
                }
                else
                {
                    if (!string.IsNullOrWhiteSpace(i_FilePath))
                    {
                        Logger.Debug($"{i_Caller} => ({i_CallBack.Target})\t{dateTime.Ticks}\t{i_CallBack.Key}\ttook\t{(long)timeSpan.TotalMilliseconds}\tms ", i_FilePath, i_Line);
                    }
                    else
                    {
                        Logger.Debug($"{i_Caller} => ({i_CallBack.Target})\t{dateTime.Ticks}\t{i_CallBack.Key}\ttook\t{(long)timeSpan.TotalMilliseconds}\tms", i_FilePath, i_Line);
                    }
                }
            }
        }
    }

    /// <summary>
    /// A generic type agnostic callback key
    /// </summary>
    public class TraceKey
    {
        /// <summary>
        /// The unique key
        /// </summary>
        public string Key { get; set; }
        /// <summary>
        /// The target of the time wrapped call back
        /// </summary>
        public object Target { get; set; }
    }
}
