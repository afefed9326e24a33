/*
 * Implements the Cannoli ILogger interface on top of NLog: each adapter holds one NLog.Logger, and
 * every level check and log call is forwarded to it. A static constructor builds a shared logger
 * named "Generic" and a shared adapter around it. It exposes that adapter through Current and
 * hands it to TimeAudit.Logger. GetLogger instead builds a fresh adapter bound to a named NLog
 * logger. Most logging methods first pass the message through FormatMessage, which appends the
 * file name and line number that the compiler fills into the caller-info parameters. They then
 * call the matching NLog overload, with the level converted by Adapt.
 */
namespace CyteTix.Core
{
    using System;
    using System.IO;
    using Cannoli.v5_0.Helpers;
    using NLog;
    using Cannoli.v5_0.Interfaces;
    using LogLevel = Cannoli.v5_0.Interfaces.LogLevel;

    /// <summary>
    /// One adapter wraps one NLog logger at a time, held in _currentLogger. Every property, the
    /// event and every logging method below reads that field, so an adapter's output name and rules
    /// depend only on how the adapter was set up.
    /// </summary>
    public class NLoggerAdapter : ILogger
    {
        /// <summary>
        /// Created once, in the static constructor, under the name "Generic". The parameterless
        /// constructor points each new adapter at it, so adapters made with new share its name and
        /// its configured rules.
        /// </summary>
        private static readonly NLog.Logger DefaultLogger;
        /// <summary>
        /// Target of every forwarded call. It starts as DefaultLogger and is replaced only by
        /// SetLogger, which GetLogger calls before returning the adapter. It therefore does not
        /// change once a caller holds the adapter.
        /// </summary>
        private NLog.Logger _currentLogger;
        /// <summary>
        /// Backing field for Current; assigned in the static constructor and not reassigned
        /// anywhere in this class.
        /// </summary>
        private static ILogger _instance;

        /// <summary>
        /// The runtime runs this once, before the first access to Current, the first GetLogger call
        /// or the first construction of an adapter, whichever comes first.
        /// </summary>
        static NLoggerAdapter()
        {
            // This must come before the next statement, because the instance constructor copies
            // DefaultLogger into _currentLogger. If the two were swapped, the shared adapter would
            // hold null and throw NullReferenceException on its first forwarded call.
            DefaultLogger = LogManager.GetLogger("Generic");
            // Built with the parameterless constructor, so the shared adapter wraps DefaultLogger
            // and reports the name "Generic".
            _instance = new NLoggerAdapter();

            // TimeAudit.Logger receives this adapter only when the static constructor runs;
            // nothing else in this class assigns it.
            TimeAudit.Logger = _instance;
        }

        public NLoggerAdapter()
        {
            // Adapters created directly with new log under "Generic"; a differently named logger
            // is reached only through GetLogger.
            _currentLogger = DefaultLogger;
        }

        /// <summary>
        /// Returns the same adapter every time. GetLogger never replaces it, and the adapters
        /// GetLogger returns are separate objects.
        /// </summary>
        public static ILogger Current => _instance;

        /// <summary>
        /// Builds a new adapter on each call instead of caching one, then rebinds it to the named
        /// NLog logger. A null name falls back to "Generic", so GetLogger(null) logs under the same
        /// name as Current. Example: GetLogger("Orders") returns an adapter whose Name is "Orders".
        /// </summary>
        public static ILogger GetLogger(string i_LoggerName, Type i_CallingType = null)
        {
            // Construction first binds the adapter to DefaultLogger; the next call replaces that
            // binding before the adapter leaves this method.
            NLoggerAdapter logger = new NLoggerAdapter();
            logger.SetLogger(i_LoggerName, i_CallingType);
            return logger;
        }

        private void SetLogger(string i_LoggerName, Type i_CallingType)
        {          
            // When i_CallingType is given, it goes to NLog's two-argument GetLogger, which uses it
            // as the class of logger to create. Otherwise the one-argument overload supplies
            // NLog's standard logger for the name. Both branches apply the same "Generic" fallback
            // when the name is null.
            _currentLogger = i_CallingType != null ? LogManager.GetLogger(i_LoggerName ?? "Generic", i_CallingType) : LogManager.GetLogger(i_LoggerName ?? "Generic");
        }
        /// <summary>
        /// Handlers are attached directly to the wrapped NLog logger's own event. Removing a
        /// handler therefore has to go through an adapter that wraps the same logger. Because
        /// _currentLogger stays fixed after setup, the same adapter always reaches it.
        /// </summary>
        public event EventHandler<EventArgs> LoggerReconfigured
        {
            add
            {
                _currentLogger.LoggerReconfigured += value;
            }

            remove
            {
                _currentLogger.LoggerReconfigured -= value;
            }
        }

        /// <summary>
        /// Reports "Generic" for adapters from the constructor or Current; otherwise it reports the
        /// name given to GetLogger, or "Generic" if that name was null.
        /// </summary>
        public string Name => _currentLogger.Name;

        /// <summary>
        /// The NLog LogFactory that owns the wrapped logger.
        /// </summary>
        public LogFactory Factory => _currentLogger.Factory;

        /// <summary>
        /// Gets a value indicating whether logging is enabled for the Trace level.
        /// </summary>
        /// <returns> A value of <see langword="true" /> if logging is enabled for the <see langword="Trace" /> level, otherwise it returns <see langword="false" /> . </returns>
        public bool IsTraceEnabled => _currentLogger.IsTraceEnabled;

        /// <summary>
        /// Gets a value indicating whether logging is enabled for the Debug level.
        /// </summary>
        /// <returns> A value of <see langword="true" /> if logging is enabled for the <see langword="Debug" /> level, otherwise it returns <see langword="false" /> . </returns>
        public bool IsDebugEnabled => _currentLogger.IsDebugEnabled;

        /// <summary>
        /// Gets a value indicating whether logging is enabled for the Info level.
        /// </summary>
        /// <returns> A value of <see langword="true" /> if logging is enabled for the <see langword="Info" /> level, otherwise it returns <see langword="false" /> . </returns>
        public bool IsInfoEnabled => _currentLogger.IsInfoEnabled;

        /// <summary>
        /// Gets a value indicating whether logging is enabled for the Warn level.
        /// </summary>
        /// <returns> A value of <see langword="true" /> if logging is enabled for the <see langword="Warn" /> level, otherwise it returns <see langword="false" /> . </returns>
        public bool IsWarnEnabled => _currentLogger.IsWarnEnabled;

        /// <summary>
        /// Gets a value indicating whether logging is enabled for the Error level.
        /// </summary>
        /// <returns> A value of <see langword="true" /> if logging is enabled for the <see langword="Error" /> level, otherwise it returns <see langword="false" /> . </returns>
        public bool IsErrorEnabled => _currentLogger.IsErrorEnabled;

        /// <summary>
        /// Gets a value indicating whether logging is enabled for the Fatal level.
        /// </summary>
        /// <returns> A value of <see langword="true" /> if logging is enabled for the <see langword="Fatal" /> level, otherwise it returns <see langword="false" /> . </returns>
        public bool IsFatalEnabled => _currentLogger.IsFatalEnabled;

        /// <summary>
        /// Checks if the specified log level is enabled.
        /// </summary>
        /// <param name="i_Level">Log level to be checked.</param>
        /// <returns>
        /// A value of <see langword="true" /> if the specified log level is enabled, <see langword="false" /> otherwise.
        /// </returns>
        public bool IsEnabled(LogLevel i_Level) => _currentLogger.IsEnabled(i_Level.Adapt());

        /// <summary>
        /// Appends the caller's location to a message. A null or whitespace path, or a line number
        /// of zero or below, leaves the text unsuffixed by returning i_Message.ToString(). In that
        /// branch a null message throws NullReferenceException. With a location, the interpolation
        /// renders a null message as empty text.
        /// </summary>
        private static string FormatMessage<T>(T i_Message, string i_FilePath, int i_LineNum)
        {
            // Path.GetFileName drops the directory part, using the separators of the platform the
            // code runs on. Example: "src/Core/Worker.cs" becomes "Worker.cs". A path that ends in
            // a separator yields an empty name, and the following test treats that as no path.
            i_FilePath = !string.IsNullOrWhiteSpace(i_FilePath) ? Path.GetFileName(i_FilePath) : null;
            return !string.IsNullOrWhiteSpace(i_FilePath) && i_LineNum > 0 ? $"{i_Message}, {i_FilePath}:{i_LineNum}" : i_Message.ToString();
        }

        public void Log(LogEventInfo i_LogEvent, [System.Runtime.CompilerServices.CallerFilePath] string i_FilePath = null, [System.Runtime.CompilerServices.CallerLineNumber] int i_LineNum = 0)
        {
            i_LogEvent.Message = FormatMessage(i_LogEvent.Message, i_FilePath, i_LineNum);
            _currentLogger.Log(i_LogEvent);
        }

        /// <summary>
        /// Makes the same in-place message rewrite as the previous overload. i_WrapperType is
        /// passed to NLog, which uses it to step past that type's stack frames when working out the
        /// call site.
        /// </summary>
        public void Log(Type i_WrapperType, LogEventInfo i_LogEvent, [System.Runtime.CompilerServices.CallerFilePath] string i_FilePath = null, [System.Runtime.CompilerServices.CallerLineNumber] int i_LineNum = 0)
        {
            i_LogEvent.Message = FormatMessage(i_LogEvent.Message, i_FilePath, i_LineNum);
            _currentLogger.Log(i_WrapperType, i_LogEvent);
        }

        public void Log<T>(LogLevel i_Level, T i_Value, [System.Runtime.CompilerServices.CallerFilePath] string i_FilePath = null, [System.Runtime.CompilerServices.CallerLineNumber] int i_LineNum = 0)
        {
            string message = FormatMessage<T>(i_Value, i_FilePath, i_LineNum);
            _currentLogger.Log(i_Level.Adapt(), message);
        }

        /// <summary>
        /// FormatMessage turns i_Value into text before NLog is called, so the provider travels
        /// with a message that is already a string.
        /// </summary>
        public void Log<T>(LogLevel i_Level, IFormatProvider i_FormatProvider, T i_Value,
                                        [System.Runtime.CompilerServices.CallerFilePath] string i_FilePath = null,
                                        [System.Runtime.CompilerServices.CallerLineNumber] int i_LineNum = 0)
        {
            string message = FormatMessage<T>(i_Value, i_FilePath, i_LineNum);
            _currentLogger.Log(i_Level.Adapt(), i_FormatProvider, message);
        }

        public void Log(LogLevel i_Level, Func<string> i_MessageFunc,
                                        [System.Runtime.CompilerServices.CallerFilePath] string i_FilePath = null,
                                        [System.Runtime.CompilerServices.CallerLineNumber] int i_LineNum = 0)
        {
            _currentLogger.Log(i_Level.Adapt(), i_MessageFunc);
        }
        /// <summary>
        /// Suffixes the message, then calls the NLog overload that takes the exception before the
        /// message, which is the reverse of this method's parameter order.
        /// </summary>
        public void LogException(LogLevel i_Level, string i_Message, Exception i_Exception,
                                        [System.Runtime.CompilerServices.CallerFilePath] string i_FilePath = null,
                                        [System.Runtime.CompilerServices.CallerLineNumber] int i_LineNum = 0)
        {
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            _currentLogger.Log(i_Level.Adapt(), i_Exception, i_Message);
        }

        public void Log(LogLevel i_Level, IFormatProvider i_FormatProvider, string i_Message,
                        [System.Runtime.CompilerServices.CallerFilePath] string i_FilePath = null,
                        [System.Runtime.CompilerServices.CallerLineNumber] int i_LineNum = 0, params object[] i_Args)
        {
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            _currentLogger.Log(i_Level.Adapt(), i_FormatProvider, i_Message, i_Args);
        }

        /// <summary>
        /// The plainest path: append the location, convert the level with Adapt and forward the
        /// finished string.
        /// </summary>
        public void Log(LogLevel i_Level, string i_Message, [System.Runtime.CompilerServices.CallerFilePath] string i_FilePath = null,
                        [System.Runtime.CompilerServices.CallerLineNumber] int i_LineNum = 0)
        {
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            _currentLogger.Log(i_Level.Adapt(), i_Message);
        }

        /// <summary>
        /// i_Args comes after the optional caller-info parameters, so positional values written
        /// after the message bind to i_FilePath and i_LineNum first. To reach i_Args, a caller must
        /// name it or supply the caller-info values explicitly.
        /// </summary>
        public void Log(LogLevel i_Level, string i_Message, [System.Runtime.CompilerServices.CallerFilePath] string i_FilePath = null,
                        [System.Runtime.CompilerServices.CallerLineNumber] int i_LineNum = 0, params object[] i_Args)
        {
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            _currentLogger.Log(i_Level.Adapt(), i_Message, i_Args);
        }

        /// <summary>
        /// The single argument goes to NLog's matching generic overload, so no object[] is built
        /// for it at this call. The provider controls how NLog renders that argument into the
        /// suffixed template.
        /// </summary>
        public void Log<TArgument>(LogLevel i_Level, IFormatProvider i_FormatProvider, string i_Message, TArgument i_Argument,
                        [System.Runtime.CompilerServices.CallerFilePath] string i_FilePath = null,
                        [System.Runtime.CompilerServices.CallerLineNumber] int i_LineNum = 0)
        {
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            _currentLogger.Log(i_Level.Adapt(), i_FormatProvider, i_Message, i_Argument);
        }

        public void Log<TArgument>(LogLevel i_Level, string i_Message, TArgument i_Argument,
                        [System.Runtime.CompilerServices.CallerFilePath] string i_FilePath = null,
                        [System.Runtime.CompilerServices.CallerLineNumber] int i_LineNum = 0)
        {
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            _currentLogger.Log(i_Level.Adapt(), i_Message, i_Argument);
        }

        /// <summary>
        /// Two-argument provider form; the arguments fill {0} and {1} of the suffixed template in
        /// the order given.
        /// </summary>
        public void Log<TArgument1, TArgument2>(LogLevel i_Level, IFormatProvider i_FormatProvider, string i_Message, TArgument1 i_Argument1, TArgument2 i_Argument2,
                        [System.Runtime.CompilerServices.CallerFilePath] string i_FilePath = null,
                        [System.Runtime.CompilerServices.CallerLineNumber] int i_LineNum = 0)
        {
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            _currentLogger.Log(i_Level.Adapt(), i_FormatProvider, i_Message, i_Argument1, i_Argument2);
        }

        public void Log<TArgument1, TArgument2>(LogLevel i_Level, string i_Message, TArgument1 i_Argument1, TArgument2 i_Argument2,
                        [System.Runtime.CompilerServices.CallerFilePath] string i_FilePath = null,
                        [System.Runtime.CompilerServices.CallerLineNumber] int i_LineNum = 0)
        {
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            _currentLogger.Log(i_Level.Adapt(), i_Message, i_Argument1, i_Argument2);
        }

        /// <summary>
        /// Three-argument provider form. For four or more values, callers have only the params
        /// overloads, which take an object[].
        /// </summary>
        public void Log<TArgument1, TArgument2, TArgument3>(LogLevel i_Level, IFormatProvider i_FormatProvider, string i_Message,
                                TArgument1 i_Argument1, TArgument2 i_Argument2, TArgument3 i_Argument3,
                        [System.Runtime.CompilerServices.CallerFilePath] string i_FilePath = null,
                        [System.Runtime.CompilerServices.CallerLineNumber] int i_LineNum = 0)
        {
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            _currentLogger.Log(i_Level.Adapt(), i_FormatProvider, i_Message, i_Argument1, i_Argument2, i_Argument3);
        }

        /// <summary>
        /// Same as the three-argument provider form, without a provider.
        /// </summary>
        public void Log<TArgument1, TArgument2, TArgument3>(LogLevel i_Level, string i_Message,
                                        TArgument1 i_Argument1, TArgument2 i_Argument2, TArgument3 i_Argument3,
                        [System.Runtime.CompilerServices.CallerFilePath] string i_FilePath = null,
                        [System.Runtime.CompilerServices.CallerLineNumber] int i_LineNum = 0)
        {
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            _currentLogger.Log(i_Level.Adapt(), i_Message, i_Argument1, i_Argument2, i_Argument3);
        }

        public void Trace<T>(T i_Value, [System.Runtime.CompilerServices.CallerFilePath] string i_FilePath = null, [System.Runtime.CompilerServices.CallerLineNumber] int i_LineNum = 0)
        {
            _currentLogger.Trace(i_Value);
        }

        public void Trace<T>(IFormatProvider i_FormatProvider, T i_Value, [System.Runtime.CompilerServices.CallerFilePath] string i_FilePath = null, [System.Runtime.CompilerServices.CallerLineNumber] int i_LineNum = 0)
        {
            _currentLogger.Trace(i_FormatProvider, i_Value);
        }

        public void Trace(Func<string> i_MessageFunc, [System.Runtime.CompilerServices.CallerFilePath] string i_FilePath = null, [System.Runtime.CompilerServices.CallerLineNumber] int i_LineNum = 0)
        {
            _currentLogger.Trace(i_MessageFunc);
        }

        /// <summary>
        /// NLog's Trace takes the exception first, so the two are swapped relative to this
        /// signature. Only the message receives the location suffix.
        /// </summary>
        public void Trace(string i_Message, Exception i_Exception, [System.Runtime.CompilerServices.CallerFilePath] string i_FilePath = null, [System.Runtime.CompilerServices.CallerLineNumber] int i_LineNum = 0)
        {
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            _currentLogger.Trace(i_Exception, i_Message);
        }

        /// <summary>
        /// The suffix is built here whatever level is configured; NLog decides afterwards whether a
        /// Trace entry is actually written.
        /// </summary>
        public void Trace(IFormatProvider i_FormatProvider, string i_Message, [System.Runtime.CompilerServices.CallerFilePath] string i_FilePath = null, [System.Runtime.CompilerServices.CallerLineNumber] int i_LineNum = 0, params object[] i_Args)
        {
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            _currentLogger.Trace(i_FormatProvider, i_Message, i_Args);
        }

        public void Trace(string i_Message, [System.Runtime.CompilerServices.CallerFilePath] string i_FilePath = null, [System.Runtime.CompilerServices.CallerLineNumber] int i_LineNum = 0)
        {
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            _currentLogger.Trace(i_Message);
        }

        /// <summary>
        /// Without a provider, NLog renders i_Args into the suffixed template with its own default
        /// formatting.
        /// </summary>
        public void Trace(string i_Message, [System.Runtime.CompilerServices.CallerFilePath] string i_FilePath = null, [System.Runtime.CompilerServices.CallerLineNumber] int i_LineNum = 0, params object[] i_Args)
        {
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            _currentLogger.Trace(i_Message, i_Args);
        }

        /// <summary>
        /// The provider applies to the rendering of i_Argument, not to the suffix, which
        /// FormatMessage has already built.
        /// </summary>
        public void Trace<TArgument>(IFormatProvider i_FormatProvider, string i_Message, TArgument i_Argument, [System.Runtime.CompilerServices.CallerFilePath] string i_FilePath = null, [System.Runtime.CompilerServices.CallerLineNumber] int i_LineNum = 0)
        {
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            _currentLogger.Trace(i_FormatProvider, i_Message, i_Argument);
        }

        public void Trace<TArgument>(string i_Message, TArgument i_Argument, [System.Runtime.CompilerServices.CallerFilePath] string i_FilePath = null, [System.Runtime.CompilerServices.CallerLineNumber] int i_LineNum = 0)
        {
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            _currentLogger.Trace(i_Message, i_Argument);
        }

        public void Trace<TArgument1, TArgument2>(IFormatProvider i_FormatProvider, string i_Message, TArgument1 i_Argument1, TArgument2 i_Argument2, [System.Runtime.CompilerServices.CallerFilePath] string i_FilePath = null, [System.Runtime.CompilerServices.CallerLineNumber] int i_LineNum = 0)
        {
            // The two arguments go to NLog's generic Trace overload together with the provider,
            // after the location has been appended.
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            _currentLogger.Trace(i_FormatProvider, i_Message, i_Argument1, i_Argument2);
        }

        public void Trace<TArgument1, TArgument2>(string i_Message, TArgument1 i_Argument1, TArgument2 i_Argument2, [System.Runtime.CompilerServices.CallerFilePath] string i_FilePath = null, [System.Runtime.CompilerServices.CallerLineNumber] int i_LineNum = 0)
        {
            // Two-argument Trace without a provider; argument order maps to {0} then {1}.
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            _currentLogger.Trace(i_Message, i_Argument1, i_Argument2);
        }

        public void Trace<TArgument1, TArgument2, TArgument3>(IFormatProvider i_FormatProvider, string i_Message, TArgument1 i_Argument1, TArgument2 i_Argument2, TArgument3 i_Argument3, [System.Runtime.CompilerServices.CallerFilePath] string i_FilePath = null, [System.Runtime.CompilerServices.CallerLineNumber] int i_LineNum = 0)
        {
            // Three-argument Trace with a provider; with more values, the params overload is the
            // only option.
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            _currentLogger.Trace(i_FormatProvider, i_Message, i_Argument1, i_Argument2, i_Argument3);
        }

        public void Trace<TArgument1, TArgument2, TArgument3>(string i_Message, TArgument1 i_Argument1, TArgument2 i_Argument2, TArgument3 i_Argument3, [System.Runtime.CompilerServices.CallerFilePath] string i_FilePath = null, [System.Runtime.CompilerServices.CallerLineNumber] int i_LineNum = 0)
        {
            // Three-argument Trace without a provider.
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            _currentLogger.Trace(i_Message, i_Argument1, i_Argument2, i_Argument3);
        }

        public void Debug<T>(T i_Value, [System.Runtime.CompilerServices.CallerFilePath] string i_FilePath = null, [System.Runtime.CompilerServices.CallerLineNumber] int i_LineNum = 0)
        {
            _currentLogger.Debug(i_Value);
        }

        public void Debug<T>(IFormatProvider i_FormatProvider, T i_Value, [System.Runtime.CompilerServices.CallerFilePath] string i_FilePath = null, [System.Runtime.CompilerServices.CallerLineNumber] int i_LineNum = 0)
        {
            _currentLogger.Debug(i_FormatProvider, i_Value);
        }

        public void Debug(Func<string> i_MessageFunc, [System.Runtime.CompilerServices.CallerFilePath] string i_FilePath = null, [System.Runtime.CompilerServices.CallerLineNumber] int i_LineNum = 0)
        {
            _currentLogger.Debug(i_MessageFunc);
        }

        public void Debug(string i_Message, Exception i_Exception, [System.Runtime.CompilerServices.CallerFilePath] string i_FilePath = null, [System.Runtime.CompilerServices.CallerLineNumber] int i_LineNum = 0)
        {
            // The explicit type argument is the same one inference picks in the other overloads,
            // so the result matches them. The exception goes to NLog first, and the message
            // second.
            i_Message = FormatMessage<string>(i_Message, i_FilePath, i_LineNum);
            _currentLogger.Debug(i_Exception, i_Message);
        }

        public void Debug(IFormatProvider i_FormatProvider, string i_Message, [System.Runtime.CompilerServices.CallerFilePath] string i_FilePath = null, [System.Runtime.CompilerServices.CallerLineNumber] int i_LineNum = 0, params object[] i_Args)
        {
            // The provider and i_Args reach NLog unchanged; only the template text gains the
            // suffix.
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            _currentLogger.Debug(i_FormatProvider, i_Message, i_Args);
        }

        public void Debug(string i_Message, [System.Runtime.CompilerServices.CallerFilePath] string i_FilePath = null, [System.Runtime.CompilerServices.CallerLineNumber] int i_LineNum = 0)
        {
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            _currentLogger.Debug(i_Message);
        }

        public void Debug(string i_Message, [System.Runtime.CompilerServices.CallerFilePath] string i_FilePath = null, [System.Runtime.CompilerServices.CallerLineNumber] int i_LineNum = 0, params object[] i_Args)
        {
            // The params overload uses the same caller-info binding rule as the Log params
            // overload: i_Args must be named, or the caller-info values supplied, for positional
            // arguments to reach it.
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            _currentLogger.Debug(i_Message, i_Args);
        }

        public void Debug<TArgument>(IFormatProvider i_FormatProvider, string i_Message, TArgument i_Argument, [System.Runtime.CompilerServices.CallerFilePath] string i_FilePath = null, [System.Runtime.CompilerServices.CallerLineNumber] int i_LineNum = 0)
        {
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            _currentLogger.Debug(i_FormatProvider, i_Message, i_Argument);
        }

        public void Debug<TArgument>(string i_Message, TArgument i_Argument, [System.Runtime.CompilerServices.CallerFilePath] string i_FilePath = null, [System.Runtime.CompilerServices.CallerLineNumber] int i_LineNum = 0)
        {
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            _currentLogger.Debug(i_Message, i_Argument);
        }

        public void Debug<TArgument1, TArgument2>(IFormatProvider i_FormatProvider, string i_Message, TArgument1 i_Argument1, TArgument2 i_Argument2, [System.Runtime.CompilerServices.CallerFilePath] string i_FilePath = null, [System.Runtime.CompilerServices.CallerLineNumber] int i_LineNum = 0)
        {
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            _currentLogger.Debug(i_FormatProvider, i_Message, i_Argument1, i_Argument2);
        }

        public void Debug<TArgument1, TArgument2>(string i_Message, TArgument1 i_Argument1, TArgument2 i_Argument2, [System.Runtime.CompilerServices.CallerFilePath] string i_FilePath = null, [System.Runtime.CompilerServices.CallerLineNumber] int i_LineNum = 0)
        {
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            _currentLogger.Debug(i_Message, i_Argument1, i_Argument2);
        }

        public void Debug<TArgument1, TArgument2, TArgument3>(IFormatProvider i_FormatProvider, string i_Message, TArgument1 i_Argument1, TArgument2 i_Argument2, TArgument3 i_Argument3, [System.Runtime.CompilerServices.CallerFilePath] string i_FilePath = null, [System.Runtime.CompilerServices.CallerLineNumber] int i_LineNum = 0)
        {
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            _currentLogger.Debug(i_FormatProvider, i_Message, i_Argument1, i_Argument2, i_Argument3);
        }

        public void Debug<TArgument1, TArgument2, TArgument3>(string i_Message, TArgument1 i_Argument1, TArgument2 i_Argument2, TArgument3 i_Argument3, [System.Runtime.CompilerServices.CallerFilePath] string i_FilePath = null, [System.Runtime.CompilerServices.CallerLineNumber] int i_LineNum = 0)
        {
            // Three-argument Debug without a provider; argument order maps to {0}, {1}, {2}.
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            _currentLogger.Debug(i_Message, i_Argument1, i_Argument2, i_Argument3);
        }

        public void Info<T>(T i_Value, [System.Runtime.CompilerServices.CallerFilePath] string i_FilePath = null, [System.Runtime.CompilerServices.CallerLineNumber] int i_LineNum = 0)
        {
            _currentLogger.Info(i_Value);
        }

        public void Info<T>(IFormatProvider i_FormatProvider, T i_Value, [System.Runtime.CompilerServices.CallerFilePath] string i_FilePath = null, [System.Runtime.CompilerServices.CallerLineNumber] int i_LineNum = 0)
        {
            _currentLogger.Info(i_FormatProvider, i_Value);
        }

        public void Info(Func<string> i_MessageFunc, [System.Runtime.CompilerServices.CallerFilePath] string i_FilePath = null, [System.Runtime.CompilerServices.CallerLineNumber] int i_LineNum = 0)
        {
            _currentLogger.Info(i_MessageFunc);
        }

        public void Info(string i_Message, Exception i_Exception, [System.Runtime.CompilerServices.CallerFilePath] string i_FilePath = null, [System.Runtime.CompilerServices.CallerLineNumber] int i_LineNum = 0)
        {
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            // The exception object is handed to NLog's Info beside the suffixed message, again
            // exception first.
            _currentLogger.Info(i_Exception, i_Message);
        }

        public void Info(IFormatProvider i_FormatProvider, string i_Message, [System.Runtime.CompilerServices.CallerFilePath] string i_FilePath = null, [System.Runtime.CompilerServices.CallerLineNumber] int i_LineNum = 0, params object[] i_Args)
        {
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            _currentLogger.Info(i_FormatProvider, i_Message, i_Args);
        }

        public void Info(string i_Message, [System.Runtime.CompilerServices.CallerFilePath] string i_FilePath = null, [System.Runtime.CompilerServices.CallerLineNumber] int i_LineNum = 0)
        {
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            _currentLogger.Info(i_Message);
        }

        public void Info(string i_Message, [System.Runtime.CompilerServices.CallerFilePath] string i_FilePath = null, [System.Runtime.CompilerServices.CallerLineNumber] int i_LineNum = 0, params object[] i_Args)
        {
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            // NLog substitutes i_Args into the suffixed template at Info, provided the caller
            // reached i_Args as described for the params overloads.
            _currentLogger.Info(i_Message, i_Args);
        }

        public void Info<TArgument>(IFormatProvider i_FormatProvider, string i_Message, TArgument i_Argument, [System.Runtime.CompilerServices.CallerFilePath] string i_FilePath = null, [System.Runtime.CompilerServices.CallerLineNumber] int i_LineNum = 0)
        {
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            _currentLogger.Info(i_FormatProvider, i_Message, i_Argument);
        }

        public void Info<TArgument>(string i_Message, TArgument i_Argument, [System.Runtime.CompilerServices.CallerFilePath] string i_FilePath = null, [System.Runtime.CompilerServices.CallerLineNumber] int i_LineNum = 0)
        {
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            _currentLogger.Info(i_Message, i_Argument);
        }

        public void Info<TArgument1, TArgument2>(IFormatProvider i_FormatProvider, string i_Message, TArgument1 i_Argument1, TArgument2 i_Argument2, [System.Runtime.CompilerServices.CallerFilePath] string i_FilePath = null, [System.Runtime.CompilerServices.CallerLineNumber] int i_LineNum = 0)
        {
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            _currentLogger.Info(i_FormatProvider, i_Message, i_Argument1, i_Argument2);
        }

        public void Info<TArgument1, TArgument2>(string i_Message, TArgument1 i_Argument1, TArgument2 i_Argument2, [System.Runtime.CompilerServices.CallerFilePath] string i_FilePath = null, [System.Runtime.CompilerServices.CallerLineNumber] int i_LineNum = 0)
        {
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            // Two arguments without a provider; no object[] is built at this call.
            _currentLogger.Info(i_Message, i_Argument1, i_Argument2);
        }

        public void Info<TArgument1, TArgument2, TArgument3>(IFormatProvider i_FormatProvider, string i_Message, TArgument1 i_Argument1, TArgument2 i_Argument2, TArgument3 i_Argument3, [System.Runtime.CompilerServices.CallerFilePath] string i_FilePath = null, [System.Runtime.CompilerServices.CallerLineNumber] int i_LineNum = 0)
        {
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            _currentLogger.Info(i_FormatProvider, i_Message, i_Argument1, i_Argument2, i_Argument3);
        }

        public void Info<TArgument1, TArgument2, TArgument3>(string i_Message, TArgument1 i_Argument1, TArgument2 i_Argument2, TArgument3 i_Argument3, [System.Runtime.CompilerServices.CallerFilePath] string i_FilePath = null, [System.Runtime.CompilerServices.CallerLineNumber] int i_LineNum = 0)
        {
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            _currentLogger.Info(i_Message, i_Argument1, i_Argument2, i_Argument3);
        }

        public void Warn<T>(T i_Value, [System.Runtime.CompilerServices.CallerFilePath] string i_FilePath = null, [System.Runtime.CompilerServices.CallerLineNumber] int i_LineNum = 0)
        {
            _currentLogger.Warn(i_Value);
        }

        public void Warn<T>(IFormatProvider i_FormatProvider, T i_Value, [System.Runtime.CompilerServices.CallerFilePath] string i_FilePath = null, [System.Runtime.CompilerServices.CallerLineNumber] int i_LineNum = 0)
        {
            _currentLogger.Warn(i_FormatProvider, i_Value);
        }

        public void Warn(Func<string> i_MessageFunc, [System.Runtime.CompilerServices.CallerFilePath] string i_FilePath = null, [System.Runtime.CompilerServices.CallerLineNumber] int i_LineNum = 0)
        {
            _currentLogger.Warn(i_MessageFunc);
        }

        public void Warn(string i_Message, Exception i_Exception, [System.Runtime.CompilerServices.CallerFilePath] string i_FilePath = null, [System.Runtime.CompilerServices.CallerLineNumber] int i_LineNum = 0)
        {
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            // Warning with an exception: the message is suffixed, and NLog's Warn receives the
            // exception first.
            _currentLogger.Warn(i_Exception, i_Message);
        }

        public void Warn(IFormatProvider i_FormatProvider, string i_Message, [System.Runtime.CompilerServices.CallerFilePath] string i_FilePath = null, [System.Runtime.CompilerServices.CallerLineNumber] int i_LineNum = 0, params object[] i_Args)
        {
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            _currentLogger.Warn(i_FormatProvider, i_Message, i_Args);
        }

        public void Warn(string i_Message, [System.Runtime.CompilerServices.CallerFilePath] string i_FilePath = null, [System.Runtime.CompilerServices.CallerLineNumber] int i_LineNum = 0)
        {
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            _currentLogger.Warn(i_Message);
        }

        public void Warn(string i_Message, [System.Runtime.CompilerServices.CallerFilePath] string i_FilePath = null, [System.Runtime.CompilerServices.CallerLineNumber] int i_LineNum = 0, params object[] i_Args)
        {
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            // Same params handling as the other levels: NLog formats i_Args into the suffixed
            // template at Warn.
            _currentLogger.Warn(i_Message, i_Args);
        }

        public void Warn<TArgument>(IFormatProvider i_FormatProvider, string i_Message, TArgument i_Argument, [System.Runtime.CompilerServices.CallerFilePath] string i_FilePath = null, [System.Runtime.CompilerServices.CallerLineNumber] int i_LineNum = 0)
        {
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            _currentLogger.Warn(i_FormatProvider, i_Message, i_Argument);
        }

        public void Warn<TArgument>(string i_Message, TArgument i_Argument, [System.Runtime.CompilerServices.CallerFilePath] string i_FilePath = null, [System.Runtime.CompilerServices.CallerLineNumber] int i_LineNum = 0)
        {
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            _currentLogger.Warn(i_Message, i_Argument);
        }

        public void Warn<TArgument1, TArgument2>(IFormatProvider i_FormatProvider, string i_Message, TArgument1 i_Argument1, TArgument2 i_Argument2, [System.Runtime.CompilerServices.CallerFilePath] string i_FilePath = null, [System.Runtime.CompilerServices.CallerLineNumber] int i_LineNum = 0)
        {
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            _currentLogger.Warn(i_FormatProvider, i_Message, i_Argument1, i_Argument2);
        }

        public void Warn<TArgument1, TArgument2>(string i_Message, TArgument1 i_Argument1, TArgument2 i_Argument2, [System.Runtime.CompilerServices.CallerFilePath] string i_FilePath = null, [System.Runtime.CompilerServices.CallerLineNumber] int i_LineNum = 0)
        {
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            // Two-argument Warn without a provider; arguments fill {0} and {1} in the order given.
            _currentLogger.Warn(i_Message, i_Argument1, i_Argument2);
        }

        public void Warn<TArgument1, TArgument2, TArgument3>(IFormatProvider i_FormatProvider, string i_Message, TArgument1 i_Argument1, TArgument2 i_Argument2, TArgument3 i_Argument3, [System.Runtime.CompilerServices.CallerFilePath] string i_FilePath = null, [System.Runtime.CompilerServices.CallerLineNumber] int i_LineNum = 0)
        {
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            _currentLogger.Warn(i_FormatProvider, i_Message, i_Argument1, i_Argument2, i_Argument3);
        }

        public void Warn<TArgument1, TArgument2, TArgument3>(string i_Message, TArgument1 i_Argument1, TArgument2 i_Argument2, TArgument3 i_Argument3, [System.Runtime.CompilerServices.CallerFilePath] string i_FilePath = null, [System.Runtime.CompilerServices.CallerLineNumber] int i_LineNum = 0)
        {
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            // Three-argument Warn without a provider.
            _currentLogger.Warn(i_Message, i_Argument1, i_Argument2, i_Argument3);
        }

        public void Error<T>(T i_Value, [System.Runtime.CompilerServices.CallerFilePath] string i_FilePath = null, [System.Runtime.CompilerServices.CallerLineNumber] int i_LineNum = 0)
        {
            _currentLogger.Error(i_Value);
        }

        public void Error<T>(IFormatProvider i_FormatProvider, T i_Value, [System.Runtime.CompilerServices.CallerFilePath] string i_FilePath = null, [System.Runtime.CompilerServices.CallerLineNumber] int i_LineNum = 0)
        {
            _currentLogger.Error(i_FormatProvider, i_Value);
        }

        public void Error(Func<string> i_MessageFunc, [System.Runtime.CompilerServices.CallerFilePath] string i_FilePath = null, [System.Runtime.CompilerServices.CallerLineNumber] int i_LineNum = 0)
        {
            _currentLogger.Error(i_MessageFunc);
        }

        public void Error(string i_Message, Exception i_Exception, [System.Runtime.CompilerServices.CallerFilePath] string i_FilePath = null, [System.Runtime.CompilerServices.CallerLineNumber] int i_LineNum = 0)
        {
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            // The exception is forwarded unchanged with the suffixed message, exception first, as
            // NLog's Error expects.
            _currentLogger.Error(i_Exception, i_Message);
        }

        public void Error(IFormatProvider i_FormatProvider, string i_Message, [System.Runtime.CompilerServices.CallerFilePath] string i_FilePath = null, [System.Runtime.CompilerServices.CallerLineNumber] int i_LineNum = 0, params object[] i_Args)
        {
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            _currentLogger.Error(i_FormatProvider, i_Message, i_Args);
        }

        public void Error(string i_Message, [System.Runtime.CompilerServices.CallerFilePath] string i_FilePath = null, [System.Runtime.CompilerServices.CallerLineNumber] int i_LineNum = 0)
        {
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            _currentLogger.Error(i_Message);
        }

        public void Error(string i_Message, [System.Runtime.CompilerServices.CallerFilePath] string i_FilePath = null, [System.Runtime.CompilerServices.CallerLineNumber] int i_LineNum = 0, params object[] i_Args)
        {
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            // The params form at Error; NLog fills the suffixed template from i_Args.
            _currentLogger.Error(i_Message, i_Args);
        }

        public void Error<TArgument>(IFormatProvider i_FormatProvider, string i_Message, TArgument i_Argument, [System.Runtime.CompilerServices.CallerFilePath] string i_FilePath = null, [System.Runtime.CompilerServices.CallerLineNumber] int i_LineNum = 0)
        {
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            _currentLogger.Error(i_FormatProvider, i_Message, i_Argument);
        }

        public void Error<TArgument>(string i_Message, TArgument i_Argument, [System.Runtime.CompilerServices.CallerFilePath] string i_FilePath = null, [System.Runtime.CompilerServices.CallerLineNumber] int i_LineNum = 0)
        {
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            _currentLogger.Error(i_Message, i_Argument);
        }

        public void Error<TArgument1, TArgument2>(IFormatProvider i_FormatProvider, string i_Message, TArgument1 i_Argument1, TArgument2 i_Argument2, [System.Runtime.CompilerServices.CallerFilePath] string i_FilePath = null, [System.Runtime.CompilerServices.CallerLineNumber] int i_LineNum = 0)
        {
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            _currentLogger.Error(i_FormatProvider, i_Message, i_Argument1, i_Argument2);
        }

        public void Error<TArgument1, TArgument2>(string i_Message, TArgument1 i_Argument1, TArgument2 i_Argument2, [System.Runtime.CompilerServices.CallerFilePath] string i_FilePath = null, [System.Runtime.CompilerServices.CallerLineNumber] int i_LineNum = 0)
        {
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            // Two-argument Error without a provider; no object[] is built here.
            _currentLogger.Error(i_Message, i_Argument1, i_Argument2);
        }

        public void Error<TArgument1, TArgument2, TArgument3>(IFormatProvider i_FormatProvider, string i_Message, TArgument1 i_Argument1, TArgument2 i_Argument2, TArgument3 i_Argument3, [System.Runtime.CompilerServices.CallerFilePath] string i_FilePath = null, [System.Runtime.CompilerServices.CallerLineNumber] int i_LineNum = 0)
        {
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            _currentLogger.Error(i_FormatProvider, i_Message, i_Argument1, i_Argument2, i_Argument3);
        }

        public void Error<TArgument1, TArgument2, TArgument3>(string i_Message, TArgument1 i_Argument1, TArgument2 i_Argument2, TArgument3 i_Argument3, [System.Runtime.CompilerServices.CallerFilePath] string i_FilePath = null, [System.Runtime.CompilerServices.CallerLineNumber] int i_LineNum = 0)
        {
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            // Three-argument Error without a provider; arguments map to {0}, {1}, {2} in order.
            _currentLogger.Error(i_Message, i_Argument1, i_Argument2, i_Argument3);
        }

        public void Fatal<T>(T i_Value, [System.Runtime.CompilerServices.CallerFilePath] string i_FilePath = null, [System.Runtime.CompilerServices.CallerLineNumber] int i_LineNum = 0)
        {
            _currentLogger.Fatal(i_Value);
        }

        public void Fatal<T>(IFormatProvider i_FormatProvider, T i_Value, [System.Runtime.CompilerServices.CallerFilePath] string i_FilePath = null, [System.Runtime.CompilerServices.CallerLineNumber] int i_LineNum = 0)
        {
            _currentLogger.Fatal(i_FormatProvider, i_Value);
        }

        public void Fatal(Func<string> i_MessageFunc, [System.Runtime.CompilerServices.CallerFilePath] string i_FilePath = null, [System.Runtime.CompilerServices.CallerLineNumber] int i_LineNum = 0)
        {
            _currentLogger.Fatal(i_MessageFunc);
        }

        public void Fatal(string i_Message, Exception i_Exception, [System.Runtime.CompilerServices.CallerFilePath] string i_FilePath = null, [System.Runtime.CompilerServices.CallerLineNumber] int i_LineNum = 0)
        {
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            // Fatal with an exception: the message is suffixed, and NLog's Fatal receives the
            // exception first.
            _currentLogger.Fatal(i_Exception, i_Message);
        }

        public void Fatal(IFormatProvider i_FormatProvider, string i_Message, [System.Runtime.CompilerServices.CallerFilePath] string i_FilePath = null, [System.Runtime.CompilerServices.CallerLineNumber] int i_LineNum = 0, params object[] i_Args)
        {
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            _currentLogger.Fatal(i_FormatProvider, i_Message, i_Args);
        }

        public void Fatal(string i_Message, [System.Runtime.CompilerServices.CallerFilePath] string i_FilePath = null, [System.Runtime.CompilerServices.CallerLineNumber] int i_LineNum = 0)
        {
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            _currentLogger.Fatal(i_Message);
        }

        public void Fatal(string i_Message, [System.Runtime.CompilerServices.CallerFilePath] string i_FilePath = null, [System.Runtime.CompilerServices.CallerLineNumber] int i_LineNum = 0, params object[] i_Args)
        {
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            // The params form at Fatal, subject to the same caller-info binding rule as the other
            // params overloads.
            _currentLogger.Fatal(i_Message, i_Args);
        }

        public void Fatal<TArgument>(IFormatProvider i_FormatProvider, string i_Message, TArgument i_Argument, [System.Runtime.CompilerServices.CallerFilePath] string i_FilePath = null, [System.Runtime.CompilerServices.CallerLineNumber] int i_LineNum = 0)
        {
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            _currentLogger.Fatal(i_FormatProvider, i_Message, i_Argument);
        }

        public void Fatal<TArgument>(string i_Message, TArgument i_Argument, [System.Runtime.CompilerServices.CallerFilePath] string i_FilePath = null, [System.Runtime.CompilerServices.CallerLineNumber] int i_LineNum = 0)
        {
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            _currentLogger.Fatal(i_Message, i_Argument);
        }

        public void Fatal<TArgument1, TArgument2>(IFormatProvider i_FormatProvider, string i_Message, TArgument1 i_Argument1, TArgument2 i_Argument2, [System.Runtime.CompilerServices.CallerFilePath] string i_FilePath = null, [System.Runtime.CompilerServices.CallerLineNumber] int i_LineNum = 0)
        {
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            _currentLogger.Fatal(i_FormatProvider, i_Message, i_Argument1, i_Argument2);
        }

        public void Fatal<TArgument1, TArgument2>(string i_Message, TArgument1 i_Argument1, TArgument2 i_Argument2, [System.Runtime.CompilerServices.CallerFilePath] string i_FilePath = null, [System.Runtime.CompilerServices.CallerLineNumber] int i_LineNum = 0)
        {
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            // Two-argument Fatal without a provider; arguments fill {0} and {1} of the suffixed
            // template.
            _currentLogger.Fatal(i_Message, i_Argument1, i_Argument2);
        }

        public void Fatal<TArgument1, TArgument2, TArgument3>(IFormatProvider i_FormatProvider, string i_Message, TArgument1 i_Argument1, TArgument2 i_Argument2, TArgument3 i_Argument3, [System.Runtime.CompilerServices.CallerFilePath] string i_FilePath = null, [System.Runtime.CompilerServices.CallerLineNumber] int i_LineNum = 0)
        {
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            _currentLogger.Fatal(i_FormatProvider, i_Message, i_Argument1, i_Argument2, i_Argument3);
        }

        public void Fatal<TArgument1, TArgument2, TArgument3>(string i_Message, TArgument1 i_Argument1, TArgument2 i_Argument2, TArgument3 i_Argument3, [System.Runtime.CompilerServices.CallerFilePath] string i_FilePath = null, [System.Runtime.CompilerServices.CallerLineNumber] int i_LineNum = 0)
        {
            i_Message = FormatMessage(i_Message, i_FilePath, i_LineNum);
            // Three-argument Fatal without a provider, forwarded to NLog's generic overload after
            // the location is appended.
            _currentLogger.Fatal(i_Message, i_Argument1, i_Argument2, i_Argument3);
        }
    }
}
