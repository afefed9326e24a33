using System;
using System.IO;
using System.Runtime.CompilerServices;
using Cannoli.v5_0.Helpers;
using Cannoli.v5_0.Interfaces;
using NLog;
using ILogger = Cannoli.v5_0.Interfaces.ILogger;
using LogLevel = Cannoli.v5_0.Interfaces.LogLevel;

namespace Cannoli.v5_0.Logging
{
    /// <summary>
    /// Adapter used for interfacing with our preferred Nlogger
    /// </summary>
    public class NLoggerAdapter : ILogger
    {
        /// <summary>
        /// The information for our logging
        /// </summary>
        private static readonly global::NLog.Logger _defaultLogger;

        /// <summary>
        /// This is the logger every call below forwards to. Only the constructor and SetLogger
        /// assign it.
        /// </summary>
        private global::NLog.Logger _currentLogger;

        /// <summary>
        /// Vestigial NLoggerAdapter
        /// </summary>
        private static readonly ILogger _instance;

        /// <summary>
        /// The static constructor runs before any member of the type is first used, so every
        /// instance can rely on _defaultLogger.
        /// </summary>
        static NLoggerAdapter()
        {
            // The "Generic" logger is the one every plain instance writes to until SetLogger
            // replaces it. The same name is used as the fallback in SetLogger.
            _defaultLogger = LogManager.GetLogger("Generic");
            // The instance has to be created after _defaultLogger is set. Its constructor copies
            // that field, and it would copy null if these two lines were swapped.
            _instance      = new NLoggerAdapter();

            // The shared instance is handed to TimeAudit only after it exists. Moving this line
            // above the previous one would hand over null.
            TimeAudit.Logger = _instance;
        }

        /// <summary>
        ///     Initializes a new instance of the <see cref="T:NLoggerAdapter" /> class.
        /// </summary>
        public NLoggerAdapter()
        {
            // Every new adapter starts on the shared default logger. Only GetLogger changes this,
            // through SetLogger.
            _currentLogger = _defaultLogger;
        }

        /// <summary>
        /// Gets the current static logger
        /// </summary>
        public static ILogger Current { get { return _instance; } }
        /// <summary>
        /// Returns a logger resource, calling type is necessary
        /// </summary>
        /// <param name="i_LoggerName">The name.</param>
        /// <param name="i_CallingType">Name of the i_ calling type.</param>
        /// <returns></returns>
        public static ILogger GetLogger(string i_LoggerName, Type i_CallingType = null)
        {
            // The adapter starts on the default logger and is switched right after, so a failing
            // SetLogger is the only way the default could escape from here.
            var t_Logger = new NLoggerAdapter();
            // A null i_LoggerName is accepted and falls back to "Generic" inside SetLogger.
            t_Logger.SetLogger(i_LoggerName, i_CallingType);

            return t_Logger;
        }

        private void SetLogger(string i_LoggerName, Type i_CallingType)
        {
            // The calling type is not handed to NLog, which would read it as a Logger subclass.
            // Only the name is used; a null name becomes "Generic". The call returns the logger
            // registered under that name.
            _currentLogger = LogManager.GetLogger(i_LoggerName ?? "Generic");
        }

        /// <summary>
        ///     Occurs when logger configuration has changed.
        /// </summary>
        public event EventHandler<EventArgs> LoggerReconfigured {
            // Handlers are attached to the underlying NLog logger, not to this adapter, so
            // adapters sharing a logger also share these subscriptions.
            add { _currentLogger.LoggerReconfigured += value; }
            // Removal works only while _currentLogger is the same logger the handler was added to.
            remove { _currentLogger.LoggerReconfigured -= value; }
        }

        /// <summary>
        ///     Gets the name of the Logger.
        /// </summary>
        public string Name { get { return _currentLogger.Name; } }

        /// <summary>
        ///     Gets the Logger's parent <see cref="LogFactory" />.
        /// </summary>
        public LogFactory Factory { get { return _currentLogger.Factory; } }

        /// <summary>
        ///     Gets a value indicating whether logging is enabled for the <c>Trace</c> level.
        /// </summary>
        /// <returns>
        ///     A value of <see langword="true" /> if logging is enabled for the <c>Trace</c> level,
        ///     otherwise it returns <see langword="false" />.
        /// </returns>
        public bool IsTraceEnabled { get { return _currentLogger.IsTraceEnabled; } }

        /// <summary>
        ///     Gets a value indicating whether logging is enabled for the <c>Debug</c> level.
        /// </summary>
        /// <returns>
        ///     A value of <see langword="true" /> if logging is enabled for the <c>Debug</c> level,
        ///     otherwise it returns <see langword="false" />.
        /// </returns>
        /// <remarks>
        ///     This method was marked as obsolete before NLog 4.3.11 and it may be removed in a future release.
        /// </remarks>
        public bool IsDebugEnabled { get { return _currentLogger.IsDebugEnabled; } }

        /// <summary>
        ///     Gets a value indicating whether logging is enabled for the <c>Info</c> level.
        /// </summary>
        /// <returns>
        ///     A value of <see langword="true" /> if logging is enabled for the <c>Info</c> level,
        ///     otherwise it returns <see langword="false" />.
        /// </returns>
        public bool IsInfoEnabled { get { return _currentLogger.IsInfoEnabled; } }

        /// <summary>
        ///     Gets a value indicating whether logging is enabled for the <c>Warn</c> level.
        /// </summary>
        /// <returns>
        ///     A value of <see langword="true" /> if logging is enabled for the <c>Warn</c> level,
        ///     otherwise it returns <see langword="false" />.
        /// </returns>
        public bool IsWarnEnabled { get { return _currentLogger.IsWarnEnabled; } }

        /// <summary>
        ///     Gets a value indicating whether logging is enabled for the <c>Error</c> level.
        /// </summary>
        /// <returns>
        ///     A value of <see langword="true" /> if logging is enabled for the <c>Error</c> level,
        ///     otherwise it returns <see langword="false" />.
        /// </returns>
        public bool IsErrorEnabled { get { return _currentLogger.IsErrorEnabled; } }

        /// <summary>
        ///     Gets a value indicating whether logging is enabled for the <c>Fatal</c> level.
        /// </summary>
        /// <returns>
        ///     A value of <see langword="true" /> if logging is enabled for the <c>Fatal</c> level,
        ///     otherwise it returns <see langword="false" />.
        /// </returns>
        public bool IsFatalEnabled { get { return _currentLogger.IsFatalEnabled; } }


        /// <summary>
        /// Determines whether the specified log level is enabled.
        /// </summary>
        /// <param name="i_Level">The level.</param>
        /// <returns>
        ///   <c>true</c> if the specified level is enabled; otherwise, <c>false</c>.
        /// </returns>
        public bool IsEnabled(LogLevel i_Level)
        {
            // The interface's level is converted to NLog's level before the check, so both level
            // sets must stay in step.
            return _currentLogger.IsEnabled(i_Level.Adapt());
        }

        /// <summary>
        /// Builds the text sent to NLog. It adds the caller's file name and line only when both are
        /// usable. For example, message "Started" from "C:\src\Jobs\Runner.cs" at line 42 becomes
        /// "Started, Runner.cs:42". A blank path, or a line of zero or less, gives back
        /// i_Message.ToString() unchanged. A null i_Message with no usable location throws on
        /// ToString.
        /// </summary>
        private static string FormatMessage<T>(T               i_Message, 
                                               string          i_FilePath,
                                               int             i_LineNum)
        {
            // Only the file name is kept, so the directory of the build machine never reaches the
            // log. A null or whitespace path becomes null here, and that null fails the test
            // below.
            i_FilePath = !String.IsNullOrWhiteSpace(i_FilePath) ? Path.GetFileName(i_FilePath) : null;
            // Both parts are needed. The caller-info defaults (null, 0) mean no location was
            // given, so nothing is appended.
            if (!String.IsNullOrWhiteSpace(i_FilePath) && i_LineNum > 0)
                return $"{i_Message}, {i_FilePath}:{i_LineNum}";

            // With no usable location the message is passed through as its plain string form.
            return i_Message.ToString();
        }

        /// <summary>
        ///     Writes the specified diagnostic message.
        /// </summary>
        /// <param name="i_LogEvent">Log event.</param>
        /// <param name="i_FilePath">Path to the file that is logging this message.</param>
        /// <param name="i_LineNum">The line number of the call to log this message.</param>
        public void Log(LogEventInfo     i_LogEvent,
                        [CallerFilePath] string i_FilePath = null,
                        [CallerLineNumber] int  i_LineNum  = 0)
        {
            // This overwrites Message on the caller's LogEventInfo, so the event keeps the
            // file-and-line suffix after the call. Logging the same event twice appends a second
            // suffix.
            i_LogEvent.Message = FormatMessage(i_LogEvent.Message, i_FilePath, i_LineNum);
            // The event is written with its own level and properties. The suffix is the only
            // change this adapter makes.
            _currentLogger.Log(i_LogEvent);
        }

        /// <summary>
        ///     Writes the specified diagnostic message.
        /// </summary>
        /// <param name="i_WrapperType">A type to ignore when getting stack trace info.</param>
        /// <param name="i_LogEvent">Log event.</param>
        /// <param name="i_FilePath">Path to the file that is logging this message.</param>
        /// <param name="i_LineNum">The line number of the call to log this message.</param>
        public void Log(Type             i_WrapperType,
                        LogEventInfo     i_LogEvent,
                        [CallerFilePath] string i_FilePath = null,
                        [CallerLineNumber] int  i_LineNum  = 0)
        {
            // This overwrites the event's Message in the same way. Logging the event again would
            // add another suffix.
            i_LogEvent.Message = FormatMessage(i_LogEvent.Message, i_FilePath, i_LineNum);
            // i_WrapperType is passed on so NLog can skip that type when it looks up stack frames
            // for call-site information.
            _currentLogger.Log(i_WrapperType, i_LogEvent);
        }

        /// <summary>
        ///     Writes the diagnostic message and exception at the specified level.
        /// </summary>
        /// <param name="i_Level">Log level.</param>
        /// <param name="i_Value"><c>Object.ToString()</c> is written.</param>
        /// <param name="i_FilePath">Path to the file that is logging this message.</param>
        /// <param name="i_LineNum">The line number of the call to log this message.</param>
        public void Log<T>(LogLevel         i_Level, 
                                       T                i_Value,
                                       [CallerFilePath] string i_FilePath = null,
                                       [CallerLineNumber] int  i_LineNum  = 0)

        {
            // Here the generic value is turned into a string together with the location. The
            // value's own ToString runs even when the level is disabled.
            var t_Message = FormatMessage(i_Value, i_FilePath, i_LineNum);
            // Because t_Message is already a string, the string overload of NLog's Log is used.
            _currentLogger.Log(i_Level.Adapt(), t_Message);
        }

        /// <summary>
        ///     Writes the diagnostic message and exception at the specified level.
        /// </summary>
        /// <param name="i_Level">Log level.</param>
        /// <param name="i_FormatProvider">An IFormatProvider that supplies culture-specific formatting information.</param>
        /// <param name="i_Value"><c>Object.ToString()</c> is written.</param>
        /// <param name="i_FilePath">Path to the file that is logging this message.</param>
        /// <param name="i_LineNum">The line number of the call to log this message.</param>
        public void Log<T>(LogLevel         i_Level,
                           IFormatProvider  i_FormatProvider,
                           T                i_Value,
                           [CallerFilePath] string i_FilePath = null,
                           [CallerLineNumber] int  i_LineNum  = 0)
        {
            // The location is appended before the format provider is applied, so the provider only
            // affects NLog's handling of the finished string.
            var t_Message = FormatMessage(i_Value, i_FilePath, i_LineNum);
            // The empty argument array is needed to select NLog's overload that takes a provider,
            // a message and arguments.
            _currentLogger.Log(i_Level.Adapt(), i_FormatProvider, t_Message, new object[] { });
        }

        /// <summary>
        ///     Writes the diagnostic message at the specified level using the specified parameters and formatting them with the
        ///     supplied format provider.
        /// </summary>
        /// <param name="i_Level">Log level.</param>
        /// <param name="i_MessageFunc">Function that returns the string message to log.</param>
        /// <param name="i_FilePath">Path to the file that is logging this message.</param>
        /// <param name="i_LineNum">The line number of the call to log this message.</param>
        public void Log(LogLevel              i_Level, 
                        Func<string>          i_MessageFunc,
                        [CallerFilePath] string i_FilePath = null,
                        [CallerLineNumber] int  i_LineNum  = 0)
        {
            // No location is appended on this path, since the text only exists once NLog calls the
            // delegate. A null i_MessageFunc yields a null message instead of throwing.
            _currentLogger.Log(i_Level.Adapt(), () => i_MessageFunc?.Invoke());
        }

        /// <summary>
        ///     Writes the diagnostic message at the specified level using the specified parameters and formatting them with the
        ///     supplied format provider.
        /// </summary>
        /// <param name="i_Level">Log level.</param>
        /// <param name="i_Exception">Exception to be logged.</param>
        /// <param name="i_Message">String to be logged</param>
        /// <param name="i_FilePath">Path to the file that is logging this message.</param>
        /// <param name="i_LineNum">The line number of the call to log this message.</param>
        public void LogException(LogLevel         i_Level, 
                                 string           i_Message, 
                                 Exception        i_Exception,
                                 [CallerFilePath] string i_FilePath = null,
                                 [CallerLineNumber] int  i_LineNum  = 0)
        {
            // The location goes into the message. The exception is passed separately and keeps its
            // own stack trace.
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            // The empty argument array selects NLog's overload that takes an exception and a
            // message with arguments.
            _currentLogger.Log(i_Level.Adapt(), i_Exception, i_Message, new object[] { });
        }

        /// <summary>
        ///     Writes the diagnostic message at the specified level using the specified parameters and formatting them with the
        ///     supplied format provider.
        /// </summary>
        /// <param name="i_Level">Log level.</param>
        /// <param name="i_FormatProvider">An IFormatProvider that supplies culture-specific formatting information.</param>
        /// <param name="i_Message">A <see langword="String" /> containing format items.</param>
        /// <param name="i_Args">Arguments to format.</param>
        /// <param name="i_FilePath">Path to the file that is logging this message.</param>
        /// <param name="i_LineNum">The line number of the call to log this message.</param>
        public void Log(LogLevel         i_Level,
                        IFormatProvider  i_FormatProvider,
                        string           i_Message,
                        [CallerFilePath] string i_FilePath = null,
                        [CallerLineNumber] int  i_LineNum  = 0,
                        params object[]         i_Args)
        {
            // The suffix becomes part of the template and comes after any placeholders, so i_Args
            // still fill the placeholders in order. Because i_FilePath and i_LineNum come before
            // i_Args, a second positional string argument fills i_FilePath. Values meant for
            // i_Args have to follow explicit caller-info values or go in an array.
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            // The level, provider, message and arguments are passed through unchanged apart from
            // the suffix.
            _currentLogger.Log(i_Level.Adapt(), i_FormatProvider, i_Message, i_Args);
        }

        /// <summary>
        ///     Writes the diagnostic message at the specified level
        /// </summary>
        /// <param name="i_Level">Log level.</param>
        /// <param name="i_Message">A <see langword="String" /> containing format items.</param>
        /// <param name="i_FilePath">Path to the file that is logging this message.</param>
        /// <param name="i_LineNum">The line number of the call to log this message.</param>
        public void Log(LogLevel         i_Level,
                        string           i_Message,
                        [CallerFilePath] string i_FilePath = null,
                        [CallerLineNumber] int  i_LineNum  = 0)
        {
            // This is the plain-string path. The location is appended and the result is written at
            // the converted level.
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            // The message is passed as a single string, so any braces in it are left to NLog's
            // handling of a message without arguments.
            _currentLogger.Log(i_Level.Adapt(), i_Message);
        }

        /// <summary>
        ///     Writes the diagnostic message at the specified level using the specified parameters.
        /// </summary>
        /// <param name="i_Level">Log level.</param>
        /// <param name="i_Message">A <see langword="String" /> containing format items.</param>
        /// <param name="i_Args">Arguments to format.</param>
        /// <param name="i_FilePath">Path to the file that is logging this message.</param>
        /// <param name="i_LineNum">The line number of the call to log this message.</param>
        public void Log(LogLevel         i_Level,
                        string           i_Message,
                        [CallerFilePath] string i_FilePath = null,
                        [CallerLineNumber] int  i_LineNum  = 0,
                        params object[]         i_Args)
        {
            // The same binding rule applies here: a second positional string argument lands in
            // i_FilePath, not in i_Args.
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            // The arguments fill the placeholders that come before the appended location.
            _currentLogger.Log(i_Level.Adapt(), i_Message, i_Args);
        }

        /// <summary>
        ///     Writes the diagnostic message at the specified level using the specified parameter and formatting it with the
        ///     supplied format provider.
        /// </summary>
        /// <param name="i_Level">Log level.</param>
        /// <param name="i_FormatProvider">An IFormatProvider that supplies culture-specific formatting information.</param>
        /// <param name="i_Message">A <see langword="String" /> containing format items.</param>
        /// <param name="i_Argument">Argument to format.</param>
        /// <param name="i_FilePath">Path to the file that is logging this message.</param>
        /// <param name="i_LineNum">The line number of the call to log this message.</param>
        public void Log<TArgument>(LogLevel         i_Level, 
                                            IFormatProvider  i_FormatProvider,
                                            string           i_Message,
                                            TArgument        i_Argument,
                                            [CallerFilePath] string i_FilePath = null,
                                            [CallerLineNumber] int  i_LineNum  = 0)
        {
            // The single typed argument is passed as it is, and the location suffix follows the
            // template.
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            // The NLog generic overload takes the argument without packing it into an array.
            _currentLogger.Log(i_Level.Adapt(), i_FormatProvider, i_Message, i_Argument);
        }

        /// <summary>
        ///     Writes the diagnostic message at the specified level using the specified parameter.
        /// </summary>
        /// <param name="i_Level">Log level.</param>
        /// <param name="i_Message">A <see langword="String" /> containing format items.</param>
        /// <param name="i_Argument">Argument to format.</param>
        /// <param name="i_FilePath">Path to the file that is logging this message.</param>
        /// <param name="i_LineNum">The line number of the call to log this message.</param>
        public void Log<TArgument>(LogLevel         i_Level,
                                            string           i_Message,
                                            TArgument        i_Argument,
                                            [CallerFilePath] string i_FilePath = null,
                                            [CallerLineNumber] int  i_LineNum  = 0)
        {
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            // The location was added to the template. i_Argument fills the template's own
            // placeholders.
            _currentLogger.Log(i_Level.Adapt(), i_Message, i_Argument);
        }

        /// <summary>
        ///     Writes the diagnostic message at the specified level using the specified parameters.
        /// </summary>
        /// <param name="i_Level">Log level.</param>
        /// <param name="i_FormatProvider">An IFormatProvider that supplies culture-specific formatting information.</param>
        /// <param name="i_Message">A <see langword="String" /> containing format items.</param>
        /// <param name="i_Argument1">First argument to format.</param>
        /// <param name="i_Argument2">Second argument to format.</param>
        /// <param name="i_FilePath">Path to the file that is logging this message.</param>
        /// <param name="i_LineNum">The line number of the call to log this message.</param>

        public void Log<TArgument1, TArgument2>(LogLevel         i_Level,
                                                         IFormatProvider  i_FormatProvider,
                                                         string           i_Message,
                                                         TArgument1       i_Argument1,
                                                         TArgument2       i_Argument2,
                                                         [CallerFilePath] string i_FilePath = null,
                                                         [CallerLineNumber] int  i_LineNum  = 0)
        {
            // The suffix is appended after the template, so indexed placeholders {0} and {1} still
            // refer to the two arguments.
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            // The two typed arguments are forwarded unchanged to the matching NLog overload.
            _currentLogger.Log(i_Level.Adapt(), i_FormatProvider, i_Message, i_Argument1, i_Argument2);
        }

        /// <summary>
        ///     Writes the diagnostic message at the specified level using the specified parameters.
        /// </summary>
        /// <param name="i_Level">Log level.</param>
        /// <param name="i_Message">A <see langword="String" /> containing format items.</param>
        /// <param name="i_Argument1">First argument to format.</param>
        /// <param name="i_Argument2">Second argument to format.</param>
        /// <param name="i_FilePath">Path to the file that is logging this message.</param>
        /// <param name="i_LineNum">The line number of the call to log this message.</param>
        public void Log<TArgument1, TArgument2>(LogLevel         i_Level,
                                                         string           i_Message,
                                                         TArgument1       i_Argument1,
                                                         TArgument2       i_Argument2,
                                                         [CallerFilePath] string i_FilePath = null,
                                                         [CallerLineNumber] int  i_LineNum  = 0)
        {
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            // This matches the provider version above without culture-specific formatting.
            _currentLogger.Log(i_Level.Adapt(), i_Message, i_Argument1, i_Argument2);
        }

        /// <summary>
        ///     Writes the diagnostic message at the specified level using the specified parameters.
        /// </summary>
        /// <param name="i_Level">Log level.</param>
        /// <param name="i_FormatProvider">An IFormatProvider that supplies culture-specific formatting information.</param>
        /// <param name="i_Message">A <see langword="String" /> containing format items.</param>
        /// <param name="i_Argument1">First argument to format.</param>
        /// <param name="i_Argument2">Second argument to format.</param>
        /// <param name="i_Argument3">Third argument to format.</param>
        /// <param name="i_FilePath">Path to the file that is logging this message.</param>
        /// <param name="i_LineNum">The line number of the call to log this message.</param>
        /// 
        public void Log<TArgument1, TArgument2, TArgument3>(LogLevel         i_Level,
                                                                     IFormatProvider  i_FormatProvider,
                                                                     string           i_Message,
                                                                     TArgument1       i_Argument1,
                                                                     TArgument2       i_Argument2,
                                                                     TArgument3       i_Argument3,
                                                                     [CallerFilePath] string i_FilePath = null,
                                                                     [CallerLineNumber] int  i_LineNum  = 0)
        {
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            // The three typed arguments are forwarded unchanged. The location comes after the
            // template's placeholders.
            _currentLogger.Log(i_Level.Adapt(), i_FormatProvider, i_Message, i_Argument1, i_Argument2, i_Argument3);
        }

        /// <summary>
        ///     Writes the diagnostic message at the specified level using the specified parameters.
        /// </summary>
        /// <param name="i_Level">Log level.</param>
        /// <param name="i_Message">A <see langword="String" /> containing format items.</param>
        /// <param name="i_Argument1">First argument to format.</param>
        /// <param name="i_Argument2">Second argument to format.</param>
        /// <param name="i_Argument3">Third argument to format.</param>
        /// <param name="i_FilePath">Path to the file that is logging this message.</param>
        /// <param name="i_LineNum">The line number of the call to log this message.</param>
        public void Log<TArgument1, TArgument2, TArgument3>(LogLevel         i_Level,
                                                                     string           i_Message,
                                                                     TArgument1       i_Argument1,
                                                                     TArgument2       i_Argument2,
                                                                     TArgument3       i_Argument3,
                                                                     [CallerFilePath] string i_FilePath = null,
                                                                     [CallerLineNumber] int  i_LineNum  = 0)
        {
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            // This matches the provider version above with no format provider.
            _currentLogger.Log(i_Level.Adapt(), i_Message, i_Argument1, i_Argument2, i_Argument3);
        }

        /// <summary>
        ///     Writes the diagnostic message and exception at the Trace level.
        /// </summary>
        /// <param name="i_Value"><c>Object.ToString()</c> is written.</param>
        /// <param name="i_FilePath">Path to the file that is logging this message.</param>
        /// <param name="i_LineNum">The line number of the call to log this message.</param>
        public void Trace<T>(T                i_Value,
                                          [CallerFilePath] string i_FilePath = null,
                                          [CallerLineNumber] int  i_LineNum  = 0)
        {
            // Unlike Log<T>, no location is appended here. The value goes to NLog as it is, and
            // the caller-info parameters are not used.
            _currentLogger.Trace(i_Value);
        }

        /// <summary>
        ///     Writes the diagnostic message and exception at the Trace level.
        /// </summary>
        /// <param name="i_FormatProvider">An IFormatProvider that supplies culture-specific formatting information.</param>
        /// <param name="i_Value"><c>Object.ToString()</c> is written.</param>
        /// <param name="i_FilePath">Path to the file that is logging this message.</param>
        /// <param name="i_LineNum">The line number of the call to log this message.</param>
        public void Trace<T>(IFormatProvider i_FormatProvider,
                                          T                i_Value,
                                          [CallerFilePath] string i_FilePath = null,
                                          [CallerLineNumber] int  i_LineNum  = 0)
        {
            // No location is appended. The provider and raw value are forwarded as they are.
            _currentLogger.Trace(i_FormatProvider, i_Value);
        }

        /// <summary>
        ///     Writes the diagnostic message at the Trace level using the specified parameters and formatting them with the
        ///     supplied format provider.
        /// </summary>
        /// <param name="i_MessageFunc">Function that returns the string message to log.</param>
        /// <param name="i_FilePath">Path to the file that is logging this message.</param>
        /// <param name="i_LineNum">The line number of the call to log this message.</param>
        public void Trace(Func<string>          i_MessageFunc,
                                    [CallerFilePath] string i_FilePath = null,
                                    [CallerLineNumber] int  i_LineNum  = 0)
        {
            // This is deferred text, so no location is appended. A null delegate produces a null
            // message.
            _currentLogger.Trace(() => i_MessageFunc?.Invoke());
        }

        /// <summary>
        ///     Writes the diagnostic message at the Trace level using the specified parameters and formatting them with the
        ///     supplied format provider.
        /// </summary>
        /// <param name="i_Message">String to be logged</param>
        /// <param name="i_Exception">Exception to be logged.</param>
        /// <param name="i_FilePath">Path to the file that is logging this message.</param>
        /// <param name="i_LineNum">The line number of the call to log this message.</param>
        public void Trace(string                i_Message, 
                                    Exception             i_Exception, 
                                    [CallerFilePath] string i_FilePath = null,
                                    [CallerLineNumber] int  i_LineNum  = 0)
        {
            // The location is appended to the message only. The exception is handed to NLog
            // separately.
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            // The empty argument array selects the exception-first Trace overload.
            _currentLogger.Trace(i_Exception, i_Message, new object[] { });
        }

        /// <summary>
        ///     Writes the diagnostic message and exception at the Trace level.
        /// </summary>
        /// <param name="i_FormatProvider">An IFormatProvider that supplies culture-specific formatting information.</param>
        /// <param name="i_Message">A <see langword="String" /> containing format items.</param>
        /// <param name="i_Args">Arguments to format.</param>
        /// <param name="i_FilePath">Path to the file that is logging this message.</param>
        /// <param name="i_LineNum">The line number of the call to log this message.</param>
        public void Trace(IFormatProvider i_FormatProvider,
                                    string           i_Message,
                                    [CallerFilePath] string i_FilePath = null,
                                    [CallerLineNumber] int  i_LineNum  = 0,
                                    params object[]         i_Args)
        {
            // A second positional string argument would fill i_FilePath, so values meant for
            // i_Args go after the caller-info values or in an array.
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            // The suffix comes after the placeholders, so argument indices are not affected.
            _currentLogger.Trace(i_FormatProvider, i_Message, i_Args);
        }

        /// <summary>
        ///     Writes the diagnostic message and exception at the Trace level.
        /// </summary>
        /// <param name="i_Message">A <see langword="String" /> containing format items.</param>
        /// <param name="i_FilePath">Path to the file that is logging this message.</param>
        /// <param name="i_LineNum">The line number of the call to log this message.</param>
        public void Trace(string                i_Message, 
                                    [CallerFilePath] string i_FilePath = null,
                                    [CallerLineNumber] int  i_LineNum  = 0)
        {
            // The location is appended, and the string is written at Trace.
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            // This is a single-string call with no formatting arguments.
            _currentLogger.Trace(i_Message);
        }

        /// <summary>
        ///     Writes the diagnostic message at the Trace level using the specified parameters.
        /// </summary>
        /// <param name="i_Message">A <see langword="String" /> containing format items.</param>
        /// <param name="i_Args">Arguments to format.</param>
        /// <param name="i_FilePath">Path to the file that is logging this message.</param>
        /// <param name="i_LineNum">The line number of the call to log this message.</param>
        public void Trace(string                i_Message, 
                                    [CallerFilePath] string i_FilePath = null,
                                    [CallerLineNumber] int  i_LineNum  = 0,
                                    params object[]         i_Args)
        {
            // The same rule applies: values meant for i_Args must follow i_FilePath and i_LineNum
            // or be passed as an array.
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            // The arguments fill placeholders that come before the suffix.
            _currentLogger.Trace(i_Message, i_Args);
        }

        /// <summary>
        ///     Writes the diagnostic message and exception at the Trace level.
        /// </summary>
        /// <param name="i_FormatProvider">An IFormatProvider that supplies culture-specific formatting information.</param>
        /// <param name="i_Message">A <see langword="String" /> containing format items.</param>
        /// <param name="i_Argument">Argument to format.</param>
        /// <param name="i_FilePath">Path to the file that is logging this message.</param>
        /// <param name="i_LineNum">The line number of the call to log this message.</param>
        public void Trace<TArgument>(IFormatProvider i_FormatProvider, 
                                                  string           i_Message,
                                                  TArgument        i_Argument,
                                                  [CallerFilePath] string i_FilePath = null,
                                                  [CallerLineNumber] int  i_LineNum  = 0)
        {
            // The location is appended before the provider formats the one argument.
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            // The typed argument is forwarded without being boxed into an array.
            _currentLogger.Trace(i_FormatProvider, i_Message, i_Argument);
        }

        /// <summary>
        ///     Writes the diagnostic message at the Trace level using the specified parameter and formatting it with the
        ///     supplied format provider.
        /// </summary>
        /// <param name="i_Message">A <see langword="String" /> containing format items.</param>
        /// <param name="i_Argument">Argument to format.</param>
        /// <param name="i_FilePath">Path to the file that is logging this message.</param>
        /// <param name="i_LineNum">The line number of the call to log this message.</param>
        public void Trace<TArgument>(string                i_Message, 
                                                  TArgument             i_Argument,
                                                  [CallerFilePath] string i_FilePath = null,
                                                  [CallerLineNumber] int  i_LineNum  = 0)
        {
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            // The location suffix follows the template, and the argument fills its placeholders.
            _currentLogger.Trace(i_Message, i_Argument);
        }

        /// <summary>
        ///     Writes the diagnostic message at the Trace level using the specified parameters.
        /// </summary>
        /// <param name="i_FormatProvider">An IFormatProvider that supplies culture-specific formatting information.</param>
        /// <param name="i_Message">A <see langword="String" /> containing format items.</param>
        /// <param name="i_Argument1">First argument to format.</param>
        /// <param name="i_Argument2">Second argument to format.</param>
        /// <param name="i_FilePath">Path to the file that is logging this message.</param>
        /// <param name="i_LineNum">The line number of the call to log this message.</param>
        public void Trace<TArgument1, TArgument2>(IFormatProvider i_FormatProvider, 
                                                               string           i_Message,
                                                               TArgument1       i_Argument1,
                                                               TArgument2       i_Argument2,
                                                               [CallerFilePath] string i_FilePath = null,
                                                               [CallerLineNumber] int  i_LineNum  = 0)
        {
            // Placeholders {0} and {1} are still the two arguments, because the suffix contains no
            // placeholders of its own.
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            _currentLogger.Trace(i_FormatProvider, i_Message, i_Argument1, i_Argument2);
        }

        /// <summary>
        ///     Writes the diagnostic message at the Trace level using the specified parameters.
        /// </summary>
        /// <param name="i_Message">A <see langword="String" /> containing format items.</param>
        /// <param name="i_Argument1">First argument to format.</param>
        /// <param name="i_Argument2">Second argument to format.</param>
        /// <param name="i_FilePath">Path to the file that is logging this message.</param>
        /// <param name="i_LineNum">The line number of the call to log this message.</param>
        public void Trace<TArgument1, TArgument2>(string                i_Message, 
                                                               TArgument1            i_Argument1,
                                                               TArgument2            i_Argument2,
                                                               [CallerFilePath] string i_FilePath = null,
                                                               [CallerLineNumber] int  i_LineNum  = 0)
        {
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            // The suffix is added to the template, and the two arguments follow it through to
            // Trace.
            _currentLogger.Trace(i_Message, i_Argument1, i_Argument2);
        }

        /// <summary>
        ///     Writes the diagnostic message at the Trace level using the specified parameters.
        /// </summary>
        /// <param name="i_FormatProvider">An IFormatProvider that supplies culture-specific formatting information.</param>
        /// <param name="i_Message">A <see langword="String" /> containing format items.</param>
        /// <param name="i_Argument1">First argument to format.</param>
        /// <param name="i_Argument2">Second argument to format.</param>
        /// <param name="i_Argument3">Third argument to format.</param>
        /// <param name="i_FilePath">Path to the file that is logging this message.</param>
        /// <param name="i_LineNum">The line number of the call to log this message.</param>
        public void Trace<TArgument1, TArgument2, TArgument3>(IFormatProvider i_FormatProvider,
                                                                       string           i_Message,
                                                                       TArgument1       i_Argument1,
                                                                       TArgument2       i_Argument2,
                                                                       TArgument3       i_Argument3,
                                                                       [CallerFilePath] string i_FilePath = null,
                                                                       [CallerLineNumber] int  i_LineNum  = 0)
        {
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            // The three arguments and the provider are forwarded after the location is appended.
            _currentLogger.Trace(i_FormatProvider, i_Message, i_Argument1, i_Argument2, i_Argument3);
        }

        /// <summary>
        ///     Writes the diagnostic message at the Trace level using the specified parameters.
        /// </summary>
        /// <param name="i_Message">A <see langword="String" /> containing format items.</param>
        /// <param name="i_Argument1">First argument to format.</param>
        /// <param name="i_Argument2">Second argument to format.</param>
        /// <param name="i_Argument3">Third argument to format.</param>
        /// <param name="i_FilePath">Path to the file that is logging this message.</param>
        /// <param name="i_LineNum">The line number of the call to log this message.</param>
        public void Trace<TArgument1, TArgument2, TArgument3>(string                i_Message, 
                                                                       TArgument1            i_Argument1,
                                                                       TArgument2            i_Argument2,
                                                                       TArgument3            i_Argument3,
                                                                       [CallerFilePath] string i_FilePath = null,
                                                                       [CallerLineNumber] int  i_LineNum  = 0)
        {
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            // This matches the provider version above.
            _currentLogger.Trace(i_Message, i_Argument1, i_Argument2, i_Argument3);
        }

        /// <summary>
        ///     Writes the diagnostic message and exception at the Debug level.
        /// </summary>
        /// <param name="i_Value"><c>Object.ToString()</c> is written.</param>
        /// <param name="i_FilePath">Path to the file that is logging this message.</param>
        /// <param name="i_LineNum">The line number of the call to log this message.</param>
        public void Debug<T>(T                i_Value,
                                          [CallerFilePath] string i_FilePath = null,
                                          [CallerLineNumber] int  i_LineNum  = 0)
        {
            // No location is appended. The raw value goes to Debug, and the caller-info parameters
            // are not used.
            _currentLogger.Debug(i_Value);
        }

        /// <summary>
        ///     Writes the diagnostic message and exception at the specified level.
        /// </summary>
        /// <param name="i_FormatProvider">An IFormatProvider that supplies culture-specific formatting information.</param>
        /// <param name="i_Value"><c>Object.ToString()</c> is written.</param>
        /// <param name="i_FilePath">Path to the file that is logging this message.</param>
        /// <param name="i_LineNum">The line number of the call to log this message.</param>
        public void Debug<T>(IFormatProvider i_FormatProvider,
                                          T                i_Value,
                                          [CallerFilePath] string i_FilePath = null,
                                          [CallerLineNumber] int  i_LineNum  = 0)
        {
            // No location is appended, and the provider and value are forwarded as they are.
            _currentLogger.Debug(i_FormatProvider, i_Value);
        }

        /// <summary>
        ///     Writes the diagnostic message at the Debug level using the specified parameters and formatting them with the
        ///     supplied format provider.
        /// </summary>
        /// <param name="i_MessageFunc">Function that returns the string message to log.</param>
        /// <param name="i_FilePath">Path to the file that is logging this message.</param>
        /// <param name="i_LineNum">The line number of the call to log this message.</param>
        public void Debug(Func<string>          i_MessageFunc,
                                    [CallerFilePath] string i_FilePath = null,
                                    [CallerLineNumber] int  i_LineNum  = 0) 
        {
            // This is deferred text with no location. A null delegate yields a null message.
            _currentLogger.Debug(() => i_MessageFunc?.Invoke());
        }

        /// <summary>
        ///     Writes the diagnostic message at the Debug level using the specified parameters and formatting them with the
        ///     supplied format provider.
        /// </summary>
        /// <param name="i_Message">String to be logged</param>
        /// <param name="i_Exception">Exception to be logged.</param>
        /// <param name="i_FilePath">Path to the file that is logging this message.</param>
        /// <param name="i_LineNum">The line number of the call to log this message.</param>
        public void Debug(string                i_Message, 
                                    Exception             i_Exception, 
                                    [CallerFilePath] string i_FilePath = null,
                                    [CallerLineNumber] int  i_LineNum  = 0)
        {
            // Only the message gets the location. The exception keeps its own stack trace.
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            // The empty argument array selects the exception-first Debug overload.
            _currentLogger.Debug(i_Exception, i_Message, new object[] { });
        }

        /// <summary>
        ///     Writes the diagnostic message and exception at the specified level.
        /// </summary>
        /// <param name="i_FormatProvider">An IFormatProvider that supplies culture-specific formatting information.</param>
        /// <param name="i_Message">A <see langword="String" /> containing format items.</param>
        /// <param name="i_Args">Arguments to format.</param>
        /// <param name="i_FilePath">Path to the file that is logging this message.</param>
        /// <param name="i_LineNum">The line number of the call to log this message.</param>
        public void Debug(IFormatProvider i_FormatProvider,
                                    string           i_Message,
                                    [CallerFilePath] string i_FilePath = null,
                                    [CallerLineNumber] int  i_LineNum  = 0,
                                    params object[]         i_Args)
        {
            // A second positional string argument binds to i_FilePath, not i_Args.
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            // The arguments fill placeholders that come before the suffix.
            _currentLogger.Debug(i_FormatProvider, i_Message, i_Args);
        }

        /// <summary>
        ///     Writes the diagnostic message at the Debug level using the specified parameter.
        /// </summary>
        /// <param name="i_Message">A <see langword="String" /> containing format items.</param>
        /// <param name="i_FilePath">Path to the file that is logging this message.</param>
        /// <param name="i_LineNum">The line number of the call to log this message.</param>
        public void Debug(string                i_Message, 
                                    [CallerFilePath] string i_FilePath = null,
                                    [CallerLineNumber] int  i_LineNum  = 0)
        {
            // The location is appended, and the plain string is written at Debug.
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            _currentLogger.Debug(i_Message);
        }

        /// <summary>
        ///     Writes the diagnostic message  at the Debug level using the specified parameter.
        /// </summary>
        /// <param name="i_Message">A <see langword="String" /> containing format items.</param>
        /// <param name="i_Args">Arguments to format.</param>
        /// <param name="i_FilePath">Path to the file that is logging this message.</param>
        /// <param name="i_LineNum">The line number of the call to log this message.</param>
        public void Debug(string                i_Message, 
                                    [CallerFilePath] string i_FilePath = null,
                                    [CallerLineNumber] int  i_LineNum  = 0,
                                    params object[]         i_Args)
        {
            // Values meant for i_Args must come after the caller-info values or be passed as an
            // array.
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            // The placeholders are filled from i_Args. The suffix carries no placeholders.
            _currentLogger.Debug(i_Message, i_Args);
        }

        /// <summary>
        ///     Writes the diagnostic message at the Debug level using the specified parameter and formatting it with the
        ///     supplied format provider.
        /// </summary>
        /// <param name="i_FormatProvider">An IFormatProvider that supplies culture-specific formatting information.</param>
        /// <param name="i_Message">A <see langword="String" /> containing format items.</param>
        /// <param name="i_Argument">Argument to format.</param>
        /// <param name="i_FilePath">Path to the file that is logging this message.</param>
        /// <param name="i_LineNum">The line number of the call to log this message.</param>
        public void Debug<TArgument>(IFormatProvider i_FormatProvider, 
                                                   string           i_Message,
                                                   TArgument        i_Argument,
                                                   [CallerFilePath] string i_FilePath = null,
                                                   [CallerLineNumber] int  i_LineNum  = 0)
        {
            // The location is appended before the provider formats the argument.
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            _currentLogger.Debug(i_FormatProvider, i_Message, i_Argument);
        }

        /// <summary>
        ///     Writes the diagnostic message at the Debug level using the specified parameter and formatting it with the
        ///     supplied format provider.
        /// </summary>
        /// <param name="i_Message">A <see langword="String" /> containing format items.</param>
        /// <param name="i_Argument">Argument to format.</param>
        /// <param name="i_FilePath">Path to the file that is logging this message.</param>
        /// <param name="i_LineNum">The line number of the call to log this message.</param>
        public void Debug<TArgument>(string                i_Message, 
                                                   TArgument             i_Argument,
                                                   [CallerFilePath] string i_FilePath = null,
                                                   [CallerLineNumber] int  i_LineNum  = 0)
        {
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            // The typed argument fills the template placeholder ahead of the suffix.
            _currentLogger.Debug(i_Message, i_Argument);
        }

        /// <summary>
        ///     Writes the diagnostic message at the Debug level using the specified parameters.
        /// </summary>
        /// <param name="i_FormatProvider">An IFormatProvider that supplies culture-specific formatting information.</param>
        /// <param name="i_Message">A <see langword="String" /> containing format items.</param>
        /// <param name="i_Argument1">First argument to format.</param>
        /// <param name="i_Argument2">Second argument to format.</param>
        /// <param name="i_FilePath">Path to the file that is logging this message.</param>
        /// <param name="i_LineNum">The line number of the call to log this message.</param>
        public void Debug<TArgument1, TArgument2>(IFormatProvider i_FormatProvider, 
                                                                string           i_Message,
                                                                TArgument1       i_Argument1,
                                                                TArgument2       i_Argument2,
                                                                [CallerFilePath] string i_FilePath = null,
                                                                [CallerLineNumber] int  i_LineNum  = 0)
        {
            // The suffix keeps the two-argument placeholder indices intact.
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            _currentLogger.Debug(i_FormatProvider, i_Message, i_Argument1, i_Argument2);
        }

        /// <summary>
        ///     Writes the diagnostic message at the Debug level using the specified parameters.
        /// </summary>
        /// <param name="i_Message">A <see langword="String" /> containing format items.</param>
        /// <param name="i_Argument1">First argument to format.</param>
        /// <param name="i_Argument2">Second argument to format.</param>
        /// <param name="i_FilePath">Path to the file that is logging this message.</param>
        /// <param name="i_LineNum">The line number of the call to log this message.</param>
        public void Debug<TArgument1, TArgument2>(string                i_Message, 
                                                                TArgument1            i_Argument1,
                                                                TArgument2            i_Argument2,
                                                                [CallerFilePath] string i_FilePath = null,
                                                                [CallerLineNumber] int  i_LineNum  = 0)
        {
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            // The two typed arguments are forwarded unchanged.
            _currentLogger.Debug(i_Message, i_Argument1, i_Argument2);
        }

        /// <summary>
        ///     Writes the diagnostic message at the Debug level using the specified parameters.
        /// </summary>
        /// <param name="i_FormatProvider">An IFormatProvider that supplies culture-specific formatting information.</param>
        /// <param name="i_Message">A <see langword="String" /> containing format items.</param>
        /// <param name="i_Argument1">First argument to format.</param>
        /// <param name="i_Argument2">Second argument to format.</param>
        /// <param name="i_Argument3">Third argument to format.</param>
        /// <param name="i_FilePath">Path to the file that is logging this message.</param>
        /// <param name="i_LineNum">The line number of the call to log this message.</param>
        public void Debug<TArgument1, TArgument2, TArgument3>(IFormatProvider i_FormatProvider,
                                                                        string           i_Message,
                                                                        TArgument1       i_Argument1,
                                                                        TArgument2       i_Argument2,
                                                                        TArgument3       i_Argument3,
                                                                        [CallerFilePath] string i_FilePath = null,
                                                                        [CallerLineNumber] int  i_LineNum  = 0)
        {
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            // The three arguments and the provider are forwarded after the suffix is added.
            _currentLogger.Debug(i_FormatProvider, i_Message, i_Argument1, i_Argument2, i_Argument3);
        }

        /// <summary>
        ///     Writes the diagnostic message at the Debug level using the specified parameters.
        /// </summary>
        /// <param name="i_Message">A <see langword="String" /> containing format items.</param>
        /// <param name="i_Argument1">First argument to format.</param>
        /// <param name="i_Argument2">Second argument to format.</param>
        /// <param name="i_Argument3">Third argument to format.</param>
        /// <param name="i_FilePath">Path to the file that is logging this message.</param>
        /// <param name="i_LineNum">The line number of the call to log this message.</param>
        public void Debug<TArgument1, TArgument2, TArgument3>(string                i_Message, 
                                                                        TArgument1            i_Argument1,
                                                                        TArgument2            i_Argument2,
                                                                        TArgument3            i_Argument3,
                                                                        [CallerFilePath] string i_FilePath = null,
                                                                        [CallerLineNumber] int  i_LineNum  = 0)
        {
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            // This matches the provider version above.
            _currentLogger.Debug(i_Message, i_Argument1, i_Argument2, i_Argument3);
        }

        /// <summary>
        ///     Writes the diagnostic message and exception at the Info level.
        /// </summary>
        /// <param name="i_Value"><c>Object.ToString()</c> is written.</param>
        /// <param name="i_FilePath">Path to the file that is logging this message.</param>
        /// <param name="i_LineNum">The line number of the call to log this message.</param>
        public void Info<T>(T                i_Value,
                                         [CallerFilePath] string i_FilePath = null,
                                         [CallerLineNumber] int  i_LineNum  = 0)
        {
            // No location is appended. The raw value is written at Info, and the caller-info
            // parameters are not used.
            _currentLogger.Info(i_Value);
        }

        /// <summary>
        ///     Writes the diagnostic message and exception at the Info level.
        /// </summary>
        /// <param name="i_FormatProvider">An IFormatProvider that supplies culture-specific formatting information.</param>
        /// <param name="i_Value"><c>Object.ToString()</c> is written.</param>
        /// <param name="i_FilePath">Path to the file that is logging this message.</param>
        /// <param name="i_LineNum">The line number of the call to log this message.</param>
        public void Info<T>(IFormatProvider i_FormatProvider,
                                         T                i_Value,
                                         [CallerFilePath] string i_FilePath = null,
                                         [CallerLineNumber] int  i_LineNum  = 0)
        {
            // No location is appended, and the provider and value are forwarded as they are.
            _currentLogger.Info(i_FormatProvider, i_Value);
        }

        /// <summary>
        ///     Writes the diagnostic message at the Info level using the specified parameters and formatting them with the
        ///     supplied format provider.
        /// </summary>
        /// <param name="i_MessageFunc">Function that returns the string message to log.</param>
        /// <param name="i_FilePath">Path to the file that is logging this message.</param>
        /// <param name="i_LineNum">The line number of the call to log this message.</param>
        public void Info(Func<string>          i_MessageFunc,
                                   [CallerFilePath] string i_FilePath = null,
                                   [CallerLineNumber] int  i_LineNum  = 0)
        {
            // This is deferred text, so it carries no location. A null delegate gives a null
            // message.
            _currentLogger.Info(() => i_MessageFunc?.Invoke());
        }

        /// <summary>
        ///     Writes the diagnostic message at the Info level using the specified parameters and formatting them with the
        ///     supplied format provider.
        /// </summary>
        /// <param name="i_Message">String to be logged</param>
        /// <param name="i_Exception">Exception to be logged.</param>
        /// <param name="i_FilePath">Path to the file that is logging this message.</param>
        /// <param name="i_LineNum">The line number of the call to log this message.</param>
        public void Info(string                i_Message, 
                                   Exception             i_Exception, 
                                   [CallerFilePath] string i_FilePath = null,
                                   [CallerLineNumber] int  i_LineNum  = 0)
        {
            // The location goes on the message, and the exception is passed on its own.
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            // The empty argument array selects the exception-first Info overload.
            _currentLogger.Info(i_Exception, i_Message, new object[] { });
        }

        /// <summary>
        ///     Writes the diagnostic message and exception at the specified level.
        /// </summary>
        /// <param name="i_FormatProvider">An IFormatProvider that supplies culture-specific formatting information.</param>
        /// <param name="i_Message">A <see langword="String" /> containing format items.</param>
        /// <param name="i_Args">Arguments to format.</param>
        /// <param name="i_FilePath">Path to the file that is logging this message.</param>
        /// <param name="i_LineNum">The line number of the call to log this message.</param>
        public void Info(IFormatProvider i_FormatProvider,
                                   string           i_Message,
                                   [CallerFilePath] string i_FilePath = null,
                                   [CallerLineNumber] int  i_LineNum  = 0,
                                   params object[]         i_Args)
        {
            // A second positional string argument lands in i_FilePath. Pass i_Args after the
            // caller-info values or as an array.
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            // The arguments fill placeholders ahead of the suffix.
            _currentLogger.Info(i_FormatProvider, i_Message, i_Args);
        }

        /// <summary>
        ///     Writes the diagnostic message at the Info level using the specified parameter.
        /// </summary>
        /// <param name="i_Message">A <see langword="String" /> containing format items.</param>
        /// <param name="i_FilePath">Path to the file that is logging this message.</param>
        /// <param name="i_LineNum">The line number of the call to log this message.</param>
        public void Info(string                i_Message, 
                                   [CallerFilePath] string i_FilePath = null,
                                   [CallerLineNumber] int  i_LineNum  = 0)
        {
            // The location is appended to the plain string before it is written at Info.
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            _currentLogger.Info(i_Message);
        }

        /// <summary>
        ///     Writes the diagnostic message at the Info level using the specified parameter.
        /// </summary>
        /// <param name="i_Message">A <see langword="String" /> containing format items.</param>
        /// <param name="i_Args">Arguments to format.</param>
        /// <param name="i_FilePath">Path to the file that is logging this message.</param>
        /// <param name="i_LineNum">The line number of the call to log this message.</param>
        public void Info(string                i_Message, 
                                   [CallerFilePath] string i_FilePath = null,
                                   [CallerLineNumber] int  i_LineNum  = 0,
                                   params object[]         i_Args)
        {
            // Values for i_Args must follow the caller-info parameters or come as an array.
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            // The placeholders come from i_Args. The suffix has none.
            _currentLogger.Info(i_Message, i_Args);
        }

        /// <summary>
        ///     Writes the diagnostic message at the Info level using the specified parameter and formatting it with the
        ///     supplied format provider.
        /// </summary>
        /// <param name="i_FormatProvider">An IFormatProvider that supplies culture-specific formatting information.</param>
        /// <param name="i_Message">A <see langword="String" /> containing format items.</param>
        /// <param name="i_Argument">Argument to format.</param>
        /// <param name="i_FilePath">Path to the file that is logging this message.</param>
        /// <param name="i_LineNum">The line number of the call to log this message.</param>
        public void Info<TArgument>(IFormatProvider i_FormatProvider, 
                                                  string           i_Message,
                                                  TArgument        i_Argument,
                                                  [CallerFilePath] string i_FilePath = null,
                                                  [CallerLineNumber] int  i_LineNum  = 0)
        {
            // The location is appended before the provider formats the one argument.
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            _currentLogger.Info(i_FormatProvider, i_Message, i_Argument);
        }

        /// <summary>
        ///     Writes the diagnostic message at the Info level using the specified parameter and formatting it with the
        ///     supplied format provider.
        /// </summary>
        /// <param name="i_Message">A <see langword="String" /> containing format items.</param>
        /// <param name="i_Argument">Argument to format.</param>
        /// <param name="i_FilePath">Path to the file that is logging this message.</param>
        /// <param name="i_LineNum">The line number of the call to log this message.</param>
        public void Info<TArgument>(string                i_Message, 
                                                  TArgument             i_Argument,
                                                  [CallerFilePath] string i_FilePath = null,
                                                  [CallerLineNumber] int  i_LineNum  = 0)
        {
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            // The typed argument fills the template ahead of the suffix.
            _currentLogger.Info(i_Message, i_Argument);
        }

        /// <summary>
        ///     Writes the diagnostic message at the Info level using the specified parameters.
        /// </summary>
        /// <param name="i_FormatProvider">An IFormatProvider that supplies culture-specific formatting information.</param>
        /// <param name="i_Message">A <see langword="String" /> containing format items.</param>
        /// <param name="i_Argument1">First argument to format.</param>
        /// <param name="i_Argument2">Second argument to format.</param>
        /// <param name="i_FilePath">Path to the file that is logging this message.</param>
        /// <param name="i_LineNum">The line number of the call to log this message.</param>
        public void Info<TArgument1, TArgument2>(IFormatProvider i_FormatProvider, 
                                                               string           i_Message,
                                                               TArgument1       i_Argument1,
                                                               TArgument2       i_Argument2,
                                                               [CallerFilePath] string i_FilePath = null,
                                                               [CallerLineNumber] int  i_LineNum  = 0)
        {
            // The suffix leaves placeholders {0} and {1} meaning the two arguments.
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            _currentLogger.Info(i_FormatProvider, i_Message, i_Argument1, i_Argument2);
        }

        /// <summary>
        ///     Writes the diagnostic message at the Info level using the specified parameters.
        /// </summary>
        /// <param name="i_Message">A <see langword="String" /> containing format items.</param>
        /// <param name="i_Argument1">First argument to format.</param>
        /// <param name="i_Argument2">Second argument to format.</param>
        /// <param name="i_FilePath">Path to the file that is logging this message.</param>
        /// <param name="i_LineNum">The line number of the call to log this message.</param>
        public void Info<TArgument1, TArgument2>(string                i_Message, 
                                                               TArgument1            i_Argument1,
                                                               TArgument2            i_Argument2,
                                                               [CallerFilePath] string i_FilePath = null,
                                                               [CallerLineNumber] int  i_LineNum  = 0)
        {
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            // The two typed arguments are forwarded unchanged.
            _currentLogger.Info(i_Message, i_Argument1, i_Argument2);
        }

        /// <summary>
        ///     Writes the diagnostic message at the Info level using the specified parameters.
        /// </summary>
        /// <param name="i_FormatProvider">An IFormatProvider that supplies culture-specific formatting information.</param>
        /// <param name="i_Message">A <see langword="String" /> containing format items.</param>
        /// <param name="i_Argument1">First argument to format.</param>
        /// <param name="i_Argument2">Second argument to format.</param>
        /// <param name="i_Argument3">Third argument to format.</param>
        /// <param name="i_FilePath">Path to the file that is logging this message.</param>
        /// <param name="i_LineNum">The line number of the call to log this message.</param>
        public void Info<TArgument1, TArgument2, TArgument3>(IFormatProvider i_FormatProvider,
                                                                       string           i_Message,
                                                                       TArgument1       i_Argument1,
                                                                       TArgument2       i_Argument2,
                                                                       TArgument3       i_Argument3,
                                                                       [CallerFilePath] string i_FilePath = null,
                                                                       [CallerLineNumber] int  i_LineNum  = 0)
        {
            // The provider and three arguments are forwarded after the suffix is added.
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            _currentLogger.Info(i_FormatProvider, i_Message, i_Argument1, i_Argument2, i_Argument3);
        }

        /// <summary>
        ///     Writes the diagnostic message at the Info level using the specified parameters.
        /// </summary>
        /// <param name="i_Message">A <see langword="String" /> containing format items.</param>
        /// <param name="i_Argument1">First argument to format.</param>
        /// <param name="i_Argument2">Second argument to format.</param>
        /// <param name="i_Argument3">Third argument to format.</param>
        /// <param name="i_FilePath">Path to the file that is logging this message.</param>
        /// <param name="i_LineNum">The line number of the call to log this message.</param>
        public void Info<TArgument1, TArgument2, TArgument3>(string                i_Message, 
                                                                       TArgument1            i_Argument1,
                                                                       TArgument2            i_Argument2,
                                                                       TArgument3            i_Argument3,
                                                                       [CallerFilePath] string i_FilePath = null,
                                                                       [CallerLineNumber] int  i_LineNum  = 0)
        {
            // This matches the provider version above.
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            _currentLogger.Info(i_Message, i_Argument1, i_Argument2, i_Argument3);
        }

        /// <summary>
        ///     Writes the diagnostic message and exception at the Warn level.
        /// </summary>
        /// <param name="i_Value"><c>Object.ToString()</c> is written.</param>
        /// <param name="i_FilePath">Path to the file that is logging this message.</param>
        /// <param name="i_LineNum">The line number of the call to log this message.</param>
        public void Warn<T>(T i_Value, 
                            [CallerFilePath] string i_FilePath = null,
                            [CallerLineNumber] int  i_LineNum  = 0)
        {
            // No location is appended. The raw value is written at Warn.
            _currentLogger.Warn(i_Value);
        }

        /// <summary>
        ///     Writes the diagnostic message and exception at the Warn level.
        /// </summary>
        /// <param name="i_FormatProvider">An IFormatProvider that supplies culture-specific formatting information.</param>
        /// <param name="i_Value"><c>Object.ToString()</c> is written.</param>
        /// <param name="i_FilePath">Path to the file that is logging this message.</param>
        /// <param name="i_LineNum">The line number of the call to log this message.</param>
        public void Warn<T>(IFormatProvider  i_FormatProvider, 
                            T                i_Value,
                            [CallerFilePath] string i_FilePath = null,
                            [CallerLineNumber] int  i_LineNum  = 0)
        {
            // No location is appended, and the provider and value are forwarded as they are.
            _currentLogger.Warn(i_FormatProvider, i_Value);
        }

        /// <summary>
        ///     Writes the diagnostic message at the Warn level using the specified parameters and formatting them with the
        ///     supplied format provider.
        /// </summary>
        /// <param name="i_MessageFunc">Function that returns the string message to log.</param>
        /// <param name="i_FilePath">Path to the file that is logging this message.</param>
        /// <param name="i_LineNum">The line number of the call to log this message.</param>
        public void Warn(Func<string>          i_MessageFunc, [CallerFilePath] string i_FilePath = null,
                         [CallerLineNumber] int i_LineNum    = 0)
        {
            // This is deferred text with no location. A null delegate gives a null message.
            _currentLogger.Warn(() => i_MessageFunc?.Invoke());
        }

        /// <summary>
        ///     Writes the diagnostic message at the Warn level using the specified parameters and formatting them with the
        ///     supplied format provider.
        /// </summary>
        /// <param name="i_Message">String to be logged</param>
        /// <param name="i_Exception">Exception to be logged.</param>
        /// <param name="i_FilePath">Path to the file that is logging this message.</param>
        /// <param name="i_LineNum">The line number of the call to log this message.</param>
        public void Warn(string i_Message, 
                         Exception i_Exception, 
                         [CallerFilePath] string i_FilePath = null,
                         [CallerLineNumber] int i_LineNum   = 0)
        {
            // The location goes on the message. The exception is forwarded on its own.
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            // The empty argument array selects the exception-first Warn overload.
            _currentLogger.Warn(i_Exception, i_Message, new object[] { });
        }

        /// <summary>
        ///     Writes the diagnostic message and exception at the Warn level.
        /// </summary>
        /// <param name="i_FormatProvider">An IFormatProvider that supplies culture-specific formatting information.</param>
        /// <param name="i_Message">A <see langword="String" /> containing format items.</param>
        /// <param name="i_Args">Arguments to format.</param>
        /// <param name="i_FilePath">Path to the file that is logging this message.</param>
        /// <param name="i_LineNum">The line number of the call to log this message.</param>
        public void Warn(IFormatProvider i_FormatProvider,
                         string          i_Message,
                         [CallerFilePath] string i_FilePath = null,
                         [CallerLineNumber] int  i_LineNum  = 0,
                         params object[]         i_Args)
        {
            // A second positional string argument fills i_FilePath, not i_Args.
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            // The arguments fill placeholders ahead of the suffix.
            _currentLogger.Warn(i_FormatProvider, i_Message, i_Args);
        }

        /// <summary>
        ///     Writes the diagnostic message at the Warn level using the specified parameter.
        /// </summary>
        /// <param name="i_Message">A <see langword="String" /> containing format items.</param>
        /// <param name="i_FilePath">Path to the file that is logging this message.</param>
        /// <param name="i_LineNum">The line number of the call to log this message.</param>
        public void Warn(string                i_Message, 
                         [CallerFilePath] string i_FilePath = null,
                         [CallerLineNumber] int  i_LineNum  = 0)
        {
            // The location is appended, and the string is written at Warn.
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            _currentLogger.Warn(i_Message);
        }

        /// <summary>
        ///     Writes the diagnostic message at the Warn level using the specified parameter.
        /// </summary>
        /// <param name="i_Message">A <see langword="String" /> containing format items.</param>
        /// <param name="i_Args">Arguments to format.</param>
        /// <param name="i_FilePath">Path to the file that is logging this message.</param>
        /// <param name="i_LineNum">The line number of the call to log this message.</param>
        public void Warn(string                i_Message, 
                         [CallerFilePath] string i_FilePath = null,
                         [CallerLineNumber] int  i_LineNum  = 0,
                         params object[]         i_Args)
        {
            // Values for i_Args must come after the caller-info values or as an array.
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            // The placeholders are filled from i_Args.
            _currentLogger.Warn(i_Message, i_Args);
        }

        /// <summary>
        ///     Writes the diagnostic message at the Warn level using the specified parameter and formatting it with the
        ///     supplied format provider.
        /// </summary>
        /// <param name="i_FormatProvider">An IFormatProvider that supplies culture-specific formatting information.</param>
        /// <param name="i_Message">A <see langword="String" /> containing format items.</param>
        /// <param name="i_Argument">Argument to format.</param>
        /// <param name="i_FilePath">Path to the file that is logging this message.</param>
        /// <param name="i_LineNum">The line number of the call to log this message.</param>
        public void Warn<TArgument>(IFormatProvider i_FormatProvider, 
                                                  string           i_Message,
                                                  TArgument        i_Argument,
                                                  [CallerFilePath] string i_FilePath = null,
                                                  [CallerLineNumber] int  i_LineNum  = 0)
        {
            // The location is appended before the provider formats the argument.
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            _currentLogger.Warn(i_FormatProvider, i_Message, i_Argument);
        }

        /// <summary>
        ///     Writes the diagnostic message at the Warn level using the specified parameter and formatting it with the
        ///     supplied format provider.
        /// </summary>
        /// <param name="i_Message">A <see langword="String" /> containing format items.</param>
        /// <param name="i_Argument">Argument to format.</param>
        /// <param name="i_FilePath">Path to the file that is logging this message.</param>
        /// <param name="i_LineNum">The line number of the call to log this message.</param>
        public void Warn<TArgument>(string                i_Message, 
                                                  TArgument             i_Argument,
                                                  [CallerFilePath] string i_FilePath = null,
                                                  [CallerLineNumber] int  i_LineNum  = 0)
        {
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            // The typed argument fills the template ahead of the suffix.
            _currentLogger.Warn(i_Message, i_Argument);
        }

        /// <summary>
        ///     Writes the diagnostic message at the Warn level using the specified parameters.
        /// </summary>
        /// <param name="i_FormatProvider">An IFormatProvider that supplies culture-specific formatting information.</param>
        /// <param name="i_Message">A <see langword="String" /> containing format items.</param>
        /// <param name="i_Argument1">First argument to format.</param>
        /// <param name="i_Argument2">Second argument to format.</param>
        /// <param name="i_FilePath">Path to the file that is logging this message.</param>
        /// <param name="i_LineNum">The line number of the call to log this message.</param>
        public void Warn<TArgument1, TArgument2>(IFormatProvider i_FormatProvider, 
                                                               string           i_Message,
                                                               TArgument1       i_Argument1,
                                                               TArgument2       i_Argument2,
                                                               [CallerFilePath] string i_FilePath = null,
                                                               [CallerLineNumber] int  i_LineNum  = 0)
        {
            // The suffix keeps the two placeholder indices intact.
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            _currentLogger.Warn(i_FormatProvider, i_Message, i_Argument1, i_Argument2);
        }

        /// <summary>
        ///     Writes the diagnostic message at the Warn level using the specified parameters.
        /// </summary>
        /// <param name="i_Message">A <see langword="String" /> containing format items.</param>
        /// <param name="i_Argument1">First argument to format.</param>
        /// <param name="i_Argument2">Second argument to format.</param>
        /// <param name="i_FilePath">Path to the file that is logging this message.</param>
        /// <param name="i_LineNum">The line number of the call to log this message.</param>
        public void Warn<TArgument1, TArgument2>(string                i_Message, 
                                                               TArgument1            i_Argument1,
                                                               TArgument2            i_Argument2,
                                                               [CallerFilePath] string i_FilePath = null,
                                                               [CallerLineNumber] int  i_LineNum  = 0)
        {
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            // The two typed arguments are forwarded unchanged.
            _currentLogger.Warn(i_Message, i_Argument1, i_Argument2);
        }

        /// <summary>
        ///     Writes the diagnostic message at the Warn level using the specified parameters.
        /// </summary>
        /// <param name="i_FormatProvider">An IFormatProvider that supplies culture-specific formatting information.</param>
        /// <param name="i_Message">A <see langword="String" /> containing format items.</param>
        /// <param name="i_Argument1">First argument to format.</param>
        /// <param name="i_Argument2">Second argument to format.</param>
        /// <param name="i_Argument3">Third argument to format.</param>
        /// <param name="i_FilePath">Path to the file that is logging this message.</param>
        /// <param name="i_LineNum">The line number of the call to log this message.</param>
        public void Warn<TArgument1, TArgument2, TArgument3>(IFormatProvider i_FormatProvider,
                                                                       string           i_Message,
                                                                       TArgument1       i_Argument1,
                                                                       TArgument2       i_Argument2,
                                                                       TArgument3       i_Argument3,
                                                                       [CallerFilePath] string i_FilePath = null,
                                                                       [CallerLineNumber] int  i_LineNum  = 0)
        {
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            // The provider and three arguments are forwarded after the suffix.
            _currentLogger.Warn(i_FormatProvider, i_Message, i_Argument1, i_Argument2, i_Argument3);
        }

        /// <summary>
        ///     Writes the diagnostic message at the Warn level using the specified parameters.
        /// </summary>
        /// <param name="i_Message">A <see langword="String" /> containing format items.</param>
        /// <param name="i_Argument1">First argument to format.</param>
        /// <param name="i_Argument2">Second argument to format.</param>
        /// <param name="i_Argument3">Third argument to format.</param>
        /// <param name="i_FilePath">Path to the file that is logging this message.</param>
        /// <param name="i_LineNum">The line number of the call to log this message.</param>
        public void Warn<TArgument1, TArgument2, TArgument3>(string                i_Message, 
                                                                       TArgument1            i_Argument1,
                                                                       TArgument2            i_Argument2,
                                                                       TArgument3            i_Argument3,
                                                                       [CallerFilePath] string i_FilePath = null,
                                                                       [CallerLineNumber] int  i_LineNum  = 0)
        {
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            // This matches the provider version above.
            _currentLogger.Warn(i_Message, i_Argument1, i_Argument2, i_Argument3);
        }

        /// <summary>
        ///     Writes the diagnostic message and exception at the Error level.
        /// </summary>
        /// <param name="i_Value">Object to be written.</param>
        /// <param name="i_FilePath">Path to the file that is logging this message.</param>
        /// <param name="i_LineNum">The line number of the call to log this message.</param>
        public void Error<T>(T i_Value, 
                             [CallerFilePath] string i_FilePath = null,
                             [CallerLineNumber] int i_LineNum   = 0)
        {
            // No location is appended. The raw value is written at Error.
            _currentLogger.Error(i_Value);
        }

        /// <summary>
        ///     Writes the diagnostic message and exception at the Error level.
        /// </summary>
        /// <param name="i_FormatProvider">An IFormatProvider that supplies culture-specific formatting information.</param>
        /// <param name="i_Value">Object to be written.</param>
        /// <param name="i_FilePath">Path to the file that is logging this message.</param>
        /// <param name="i_LineNum">The line number of the call to log this message.</param>
        public void Error<T>(IFormatProvider i_FormatProvider,
                             T i_Value, 
                             [CallerFilePath] string i_FilePath = null,
                             [CallerLineNumber] int  i_LineNum  = 0)
        {
            // No location is appended, and the provider and value are forwarded as they are.
            _currentLogger.Error(i_FormatProvider, i_Value);
        }

        /// <summary>
        ///     Writes the diagnostic message at the Error level using the specified parameters and formatting them with the
        ///     supplied format provider.
        /// </summary>
        /// <param name="i_MessageFunc">Function that returns the string message to log.</param>
        /// <param name="i_FilePath">Path to the file that is logging this message.</param>
        /// <param name="i_LineNum">The line number of the call to log this message.</param>
        public void Error(Func<string>          i_MessageFunc,
                          [CallerFilePath] string i_FilePath = null,
                          [CallerLineNumber] int  i_LineNum  = 0)
        {
            // This is deferred text with no location. A null delegate gives a null message.
            _currentLogger.Error(() => i_MessageFunc?.Invoke());
        }

        /// <summary>
        ///     Writes the diagnostic message at the Error level using the specified parameters and formatting them with the
        ///     supplied format provider.
        /// </summary>
        /// <param name="i_Message">String to be logged</param>
        /// <param name="i_Exception">Exception to be logged.</param>
        /// <param name="i_FilePath">Path to the file that is logging this message.</param>
        /// <param name="i_LineNum">The line number of the call to log this message.</param>
        public void Error(string                i_Message, 
                          Exception             i_Exception, 
                          [CallerFilePath] string i_FilePath = null,
                          [CallerLineNumber] int  i_LineNum  = 0)
        {
            // The location goes on the message. The exception keeps its own stack trace.
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            // The empty argument array selects the exception-first Error overload.
            _currentLogger.Error(i_Exception, i_Message, new object[] { });
        }

        /// <summary>
        ///     Writes the diagnostic message and exception at the Error level.
        /// </summary>
        /// <param name="i_FormatProvider">An IFormatProvider that supplies culture-specific formatting information.</param>
        /// <param name="i_Message">A <see langword="String" /> containing format items.</param>
        /// <param name="i_Args">Arguments to format.</param>
        /// <param name="i_FilePath">Path to the file that is logging this message.</param>
        /// <param name="i_LineNum">The line number of the call to log this message.</param>
        public void Error(IFormatProvider i_FormatProvider,
                          string          i_Message,
                          [CallerFilePath] string i_FilePath = null,
                          [CallerLineNumber] int  i_LineNum  = 0,
                          params object[]         i_Args)
        {
            // A second positional string argument binds to i_FilePath, not i_Args.
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            // The arguments fill placeholders ahead of the suffix.
            _currentLogger.Error(i_FormatProvider, i_Message, i_Args);
        }

        /// <summary>
        ///     Writes the diagnostic message at the Error level using the specified parameter.
        /// </summary>
        /// <param name="i_Message">A <see langword="String" /> containing format items.</param>
        /// <param name="i_FilePath">Path to the file that is logging this message.</param>
        /// <param name="i_LineNum">The line number of the call to log this message.</param>
        public void Error(string                i_Message, 
                          [CallerFilePath] string i_FilePath = null,
                          [CallerLineNumber] int  i_LineNum  = 0)
        {
            // The location is appended, and the string is written at Error.
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            _currentLogger.Error(i_Message);
        }

        /// <summary>
        ///     Writes the diagnostic message at the Error level using the specified parameter.
        /// </summary>
        /// <param name="i_Message">A <see langword="String" /> containing format items.</param>
        /// <param name="i_Args">Arguments to format.</param>
        /// <param name="i_FilePath">Path to the file that is logging this message.</param>
        /// <param name="i_LineNum">The line number of the call to log this message.</param>
        public void Error(string                i_Message, 
                          [CallerFilePath] string i_FilePath = null,
                          [CallerLineNumber] int  i_LineNum  = 0,
                          params object[]         i_Args)
        {
            // Values for i_Args must follow the caller-info values or be passed as an array.
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            // The placeholders are filled from i_Args.
            _currentLogger.Error(i_Message, i_Args);
        }

        /// <summary>
        ///     Writes the diagnostic message at the Error level using the specified parameter and formatting it with the
        ///     supplied format provider.
        /// </summary>
        /// <param name="i_FormatProvider">An IFormatProvider that supplies culture-specific formatting information.</param>
        /// <param name="i_Message">A <see langword="String" /> containing format items.</param>
        /// <param name="i_Argument">Argument to format.</param>
        /// <param name="i_FilePath">Path to the file that is logging this message.</param>
        /// <param name="i_LineNum">The line number of the call to log this message.</param>
        public void Error<TArgument>(IFormatProvider i_FormatProvider, 
                                                   string           i_Message,
                                                   TArgument        i_Argument,
                                                   [CallerFilePath] string i_FilePath = null,
                                                   [CallerLineNumber] int  i_LineNum  = 0)
        {
            // The location is appended before the provider formats the argument.
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            _currentLogger.Error(i_FormatProvider, i_Message, i_Argument);
        }

        /// <summary>
        ///     Writes the diagnostic message at the Error level using the specified parameter and formatting it with the
        ///     supplied format provider.
        /// </summary>
        /// <param name="i_Message">A <see langword="String" /> containing format items.</param>
        /// <param name="i_Argument">Argument to format.</param>
        /// <param name="i_FilePath">Path to the file that is logging this message.</param>
        /// <param name="i_LineNum">The line number of the call to log this message.</param>
        public void Error<TArgument>(string                i_Message, 
                                                   TArgument             i_Argument,
                                                   [CallerFilePath] string i_FilePath = null,
                                                   [CallerLineNumber] int  i_LineNum  = 0)
        {
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            // The typed argument fills the template ahead of the suffix.
            _currentLogger.Error(i_Message, i_Argument);
        }

        /// <summary>
        ///     Writes the diagnostic message at the Error level using the specified parameters.
        /// </summary>
        /// <param name="i_FormatProvider">An IFormatProvider that supplies culture-specific formatting information.</param>
        /// <param name="i_Message">A <see langword="String" /> containing format items.</param>
        /// <param name="i_Argument1">First argument to format.</param>
        /// <param name="i_Argument2">Second argument to format.</param>
        /// <param name="i_FilePath">Path to the file that is logging this message.</param>
        /// <param name="i_LineNum">The line number of the call to log this message.</param>
        public void Error<TArgument1, TArgument2>(IFormatProvider i_FormatProvider, 
                                                                string           i_Message,
                                                                TArgument1       i_Argument1,
                                                                TArgument2       i_Argument2,
                                                                [CallerFilePath] string i_FilePath = null,
                                                                [CallerLineNumber] int  i_LineNum  = 0)
        {
            // The suffix keeps placeholders {0} and {1} meaning the two arguments.
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            _currentLogger.Error(i_FormatProvider, i_Message, i_Argument1, i_Argument2);
        }

        /// <summary>
        ///     Writes the diagnostic message at the Error level using the specified parameters.
        /// </summary>
        /// <param name="i_Message">A <see langword="String" /> containing format items.</param>
        /// <param name="i_Argument1">First argument to format.</param>
        /// <param name="i_Argument2">Second argument to format.</param>
        /// <param name="i_FilePath">Path to the file that is logging this message.</param>
        /// <param name="i_LineNum">The line number of the call to log this message.</param>
        public void Error<TArgument1, TArgument2>(string                i_Message, 
                                                                TArgument1            i_Argument1,
                                                                TArgument2            i_Argument2,
                                                                [CallerFilePath] string i_FilePath = null,
                                                                [CallerLineNumber] int  i_LineNum  = 0)
        {
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            // The two typed arguments are forwarded unchanged.
            _currentLogger.Error(i_Message, i_Argument1, i_Argument2);
        }

        /// <summary>
        ///     Writes the diagnostic message at the Error level using the specified parameters.
        /// </summary>
        /// <param name="i_FormatProvider">An IFormatProvider that supplies culture-specific formatting information.</param>
        /// <param name="i_Message">A <see langword="String" /> containing format items.</param>
        /// <param name="i_Argument1">First argument to format.</param>
        /// <param name="i_Argument2">Second argument to format.</param>
        /// <param name="i_Argument3">Third argument to format.</param>
        /// <param name="i_FilePath">Path to the file that is logging this message.</param>
        /// <param name="i_LineNum">The line number of the call to log this message.</param>
        public void Error<TArgument1, TArgument2, TArgument3>(IFormatProvider i_FormatProvider,
                                                                        string           i_Message,
                                                                        TArgument1       i_Argument1,
                                                                        TArgument2       i_Argument2,
                                                                        TArgument3       i_Argument3,
                                                                        [CallerFilePath] string i_FilePath = null,
                                                                        [CallerLineNumber] int  i_LineNum  = 0)
        {
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            // The provider and three arguments are forwarded after the suffix.
            _currentLogger.Error(i_FormatProvider, i_Message, i_Argument1, i_Argument2, i_Argument3);
        }

        /// <summary>
        ///     Writes the diagnostic message at the Error level using the specified parameters.
        /// </summary>
        /// <param name="i_Message">A <see langword="String" /> containing format items.</param>
        /// <param name="i_Argument1">First argument to format.</param>
        /// <param name="i_Argument2">Second argument to format.</param>
        /// <param name="i_Argument3">Third argument to format.</param>
        /// <param name="i_FilePath">Path to the file that is logging this message.</param>
        /// <param name="i_LineNum">The line number of the call to log this message.</param>
        public void Error<TArgument1, TArgument2, TArgument3>(string                i_Message, 
                                                                        TArgument1            i_Argument1,
                                                                        TArgument2            i_Argument2,
                                                                        TArgument3            i_Argument3,
                                                                        [CallerFilePath] string i_FilePath = null,
                                                                        [CallerLineNumber] int  i_LineNum  = 0)
        {
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            // This matches the provider version above.
            _currentLogger.Error(i_Message, i_Argument1, i_Argument2, i_Argument3);
        }

        /// <summary>
        ///     Writes the diagnostic message and exception at the Fatal level.
        /// </summary>
        /// <param name="i_Value"><c>Object.ToString()</c> is written.</param>
        /// <param name="i_FilePath">Path to the file that is logging this message.</param>
        /// <param name="i_LineNum">The line number of the call to log this message.</param>
        public void Fatal<T>(T i_Value, 
                             [CallerFilePath] string i_FilePath = null,
                             [CallerLineNumber] int i_LineNum   = 0)
        {
            // No location is appended. The raw value is written at Fatal.
            _currentLogger.Fatal(i_Value);
        }

        /// <summary>
        ///     Writes the diagnostic message and exception at the Fatal level.
        /// </summary>
        /// <param name="i_FormatProvider">An IFormatProvider that supplies culture-specific formatting information.</param>
        /// <param name="i_Value"><c>Object.ToString()</c> is written.</param>
        /// <param name="i_FilePath">Path to the file that is logging this message.</param>
        /// <param name="i_LineNum">The line number of the call to log this message.</param>
        public void Fatal<T>(IFormatProvider i_FormatProvider,
                             T i_Value, 
                             [CallerFilePath] string i_FilePath = null,
                             [CallerLineNumber] int  i_LineNum  = 0)
        {
            // No location is appended, and the provider and value are forwarded as they are.
            _currentLogger.Fatal(i_FormatProvider, i_Value);
        }

        /// <summary>
        ///     Writes the diagnostic message at the Fatal level using the specified parameters and formatting them with the
        ///     supplied format provider.
        /// </summary>
        /// <param name="i_MessageFunc">Function that returns the string message to log.</param>
        /// <param name="i_FilePath">Path to the file that is logging this message.</param>
        /// <param name="i_LineNum">The line number of the call to log this message.</param>
        public void Fatal(Func<string>          i_MessageFunc,
                          [CallerFilePath] string i_FilePath = null,
                          [CallerLineNumber] int  i_LineNum  = 0)
        {
            // This is deferred text with no location. A null delegate gives a null message.
            _currentLogger.Fatal(() => i_MessageFunc?.Invoke());
        }

        /// <summary>
        ///     Writes the diagnostic message at the Fatal level using the specified parameters and formatting them with the
        ///     supplied format provider.
        /// </summary>
        /// <param name="i_Message">String to be logged</param>
        /// <param name="i_Exception">Exception to be logged.</param>
        /// <param name="i_FilePath">Path to the file that is logging this message.</param>
        /// <param name="i_LineNum">The line number of the call to log this message.</param>
        public void Fatal(string i_Message, 
                          Exception i_Exception, 
                          [CallerFilePath] string i_FilePath = null,
                          [CallerLineNumber] int i_LineNum   = 0)
        {
            // The location goes on the message, and the exception is forwarded separately.
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            // The empty argument array selects the exception-first Fatal overload.
            _currentLogger.Fatal(i_Exception, i_Message, new object[] { });
        }

        /// <summary>
        ///     Writes the diagnostic message and exception at the Fatal level.
        /// </summary>
        /// <param name="i_FormatProvider">An IFormatProvider that supplies culture-specific formatting information.</param>
        /// <param name="i_Message">A <see langword="String" /> containing format items.</param>
        /// <param name="i_Args">Arguments to format.</param>
        /// <param name="i_FilePath">Path to the file that is logging this message.</param>
        /// <param name="i_LineNum">The line number of the call to log this message.</param>
        public void Fatal(IFormatProvider i_FormatProvider,
                          string          i_Message,
                          [CallerFilePath] string i_FilePath = null,
                          [CallerLineNumber] int  i_LineNum  = 0,
                          params object[]         i_Args)
        {
            // A second positional string argument fills i_FilePath, not i_Args.
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            // The arguments fill placeholders ahead of the suffix.
            _currentLogger.Fatal(i_FormatProvider, i_Message, i_Args);
        }

        /// <summary>
        ///     Writes the diagnostic message at the Fatal level using the specified parameter.
        /// </summary>
        /// <param name="i_Message">A <see langword="String" /> containing format items.</param>
        /// <param name="i_FilePath">Path to the file that is logging this message.</param>
        /// <param name="i_LineNum">The line number of the call to log this message.</param>
        public void Fatal(string                i_Message, 
                          [CallerFilePath] string i_FilePath = null,
                          [CallerLineNumber] int  i_LineNum  = 0)
        {
            // The location is appended, and the string is written at Fatal.
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            _currentLogger.Fatal(i_Message);
        }

        /// <summary>
        ///     Writes the diagnostic message at the Fatal level using the specified parameter.
        /// </summary>
        /// <param name="i_Message">A <see langword="String" /> containing format items.</param>
        /// <param name="i_Args">Arguments to format.</param>
        /// <param name="i_FilePath">Path to the file that is logging this message.</param>
        /// <param name="i_LineNum">The line number of the call to log this message.</param>
        public void Fatal(string                i_Message, 
                          [CallerFilePath] string i_FilePath = null,
                          [CallerLineNumber] int  i_LineNum  = 0,
                          params object[]         i_Args)
        {
            // Values for i_Args must come after the caller-info values or as an array.
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            // The placeholders are filled from i_Args.
            _currentLogger.Fatal(i_Message, i_Args);
        }

        /// <summary>
        ///     Writes the diagnostic message at the Fatal level using the specified parameter and formatting it with the
        ///     supplied format provider.
        /// </summary>
        /// <param name="i_FormatProvider">An IFormatProvider that supplies culture-specific formatting information.</param>
        /// <param name="i_Message">A <see langword="String" /> containing format items.</param>
        /// <param name="i_Argument">Argument to format.</param>
        /// <param name="i_FilePath">Path to the file that is logging this message.</param>
        /// <param name="i_LineNum">The line number of the call to log this message.</param>
        public void Fatal<TArgument>(IFormatProvider i_FormatProvider, 
                                                   string           i_Message,
                                                   TArgument        i_Argument,
                                                   [CallerFilePath] string i_FilePath = null,
                                                   [CallerLineNumber] int  i_LineNum  = 0)
        {
            // The location is appended before the provider formats the argument.
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            _currentLogger.Fatal(i_FormatProvider, i_Message, i_Argument);
        }

        /// <summary>
        ///     Writes the diagnostic message at the Fatal level using the specified parameter and formatting it with the
        ///     supplied format provider.
        /// </summary>
        /// <param name="i_Message">A <see langword="String" /> containing format items.</param>
        /// <param name="i_Argument">Argument to format.</param>
        /// <param name="i_FilePath">Path to the file that is logging this message.</param>
        /// <param name="i_LineNum">The line number of the call to log this message.</param>
        public void Fatal<TArgument>(string                i_Message, 
                                                   TArgument             i_Argument,
                                                   [CallerFilePath] string i_FilePath = null,
                                                   [CallerLineNumber] int  i_LineNum  = 0)
        {
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            // The typed argument fills the template ahead of the suffix.
            _currentLogger.Fatal(i_Message, i_Argument);
        }

        /// <summary>
        ///     Writes the diagnostic message at the Fatal level using the specified parameters.
        /// </summary>
        /// <param name="i_FormatProvider">An IFormatProvider that supplies culture-specific formatting information.</param>
        /// <param name="i_Message">A <see langword="String" /> containing format items.</param>
        /// <param name="i_Argument1">First argument to format.</param>
        /// <param name="i_Argument2">Second argument to format.</param>
        /// <param name="i_FilePath">Path to the file that is logging this message.</param>
        /// <param name="i_LineNum">The line number of the call to log this message.</param>
        public void Fatal<TArgument1, TArgument2>(IFormatProvider i_FormatProvider, 
                                                                string           i_Message,
                                                                TArgument1       i_Argument1,
                                                                TArgument2       i_Argument2,
                                                                [CallerFilePath] string i_FilePath = null,
                                                                [CallerLineNumber] int  i_LineNum  = 0)
        {
            // The suffix keeps the two placeholder indices intact.
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            _currentLogger.Fatal(i_FormatProvider, i_Message, i_Argument1, i_Argument2);
        }

        /// <summary>
        ///     Writes the diagnostic message at the Fatal level using the specified parameters.
        /// </summary>
        /// <param name="i_Message">A <see langword="String" /> containing format items.</param>
        /// <param name="i_Argument1">First argument to format.</param>
        /// <param name="i_Argument2">Second argument to format.</param>
        /// <param name="i_FilePath">Path to the file that is logging this message.</param>
        /// <param name="i_LineNum">The line number of the call to log this message.</param>
        public void Fatal<TArgument1, TArgument2>(string                i_Message, 
                                                                TArgument1            i_Argument1,
                                                                TArgument2            i_Argument2,
                                                                [CallerFilePath] string i_FilePath = null,
                                                                [CallerLineNumber] int  i_LineNum  = 0)
        {
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            // The two typed arguments are forwarded unchanged.
            _currentLogger.Fatal(i_Message, i_Argument1, i_Argument2);
        }

        /// <summary>
        ///     Writes the diagnostic message at the Fatal level using the specified parameters.
        /// </summary>
        /// <param name="i_FormatProvider">An IFormatProvider that supplies culture-specific formatting information.</param>
        /// <param name="i_Message">A <see langword="String" /> containing format items.</param>
        /// <param name="i_Argument1">First argument to format.</param>
        /// <param name="i_Argument2">Second argument to format.</param>
        /// <param name="i_Argument3">Third argument to format.</param>
        /// <param name="i_FilePath">Path to the file that is logging this message.</param>
        /// <param name="i_LineNum">The line number of the call to log this message.</param>
        public void Fatal<TArgument1, TArgument2, TArgument3>(IFormatProvider i_FormatProvider,
                                                                        string           i_Message,
                                                                        TArgument1       i_Argument1,
                                                                        TArgument2       i_Argument2,
                                                                        TArgument3       i_Argument3,
                                                                        [CallerFilePath] string i_FilePath = null,
                                                                        [CallerLineNumber] int  i_LineNum  = 0)
        {
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            // The provider and three arguments are forwarded after the suffix.
            _currentLogger.Fatal(i_FormatProvider, i_Message, i_Argument1, i_Argument2, i_Argument3);
        }

        /// <summary>
        ///     Writes the diagnostic message at the Fatal level using the specified parameters.
        /// </summary>
        /// <param name="i_Message">A <see langword="String" /> containing format items.</param>
        /// <param name="i_Argument1">First argument to format.</param>
        /// <param name="i_Argument2">Second argument to format.</param>
        /// <param name="i_Argument3">Third argument to format.</param>
        /// <param name="i_FilePath">Path to the file that is logging this message.</param>
        /// <param name="i_LineNum">The line number of the call to log this message.</param>
        public void Fatal<TArgument1, TArgument2, TArgument3>(string                i_Message, 
                                                                        TArgument1            i_Argument1,
                                                                        TArgument2            i_Argument2,
                                                                        TArgument3            i_Argument3,
                                                                        [CallerFilePath] string i_FilePath = null,
                                                                        [CallerLineNumber] int  i_LineNum  = 0)
        {
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            // This matches the provider version above.
            _currentLogger.Fatal(i_Message, i_Argument1, i_Argument2, i_Argument3);
        }
    }
}
