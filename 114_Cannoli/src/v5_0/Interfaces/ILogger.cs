/*
 * Declares the logging surface the framework calls: six level-named method families, Trace through
 * Fatal, plus a Log family that takes the LogLevel as its first argument. Each family has thirteen
 * overloads of matching shapes, and the Log family names its exception overload LogException.
 * Every write method ends with optional i_FilePath and i_LineNum marked with caller attributes, so
 * the compiler supplies the calling file and line when a call leaves them out. Callers can ask
 * IsEnabled or the per-level flags before building a message. LoggerReconfigured signals that
 * those answers may have changed.
 */
using System;
using System.Runtime.CompilerServices;

namespace Cannoli.v5_0.Interfaces
{
    /// <summary>
    /// The logging contract of the framework, implemented by NLoggerAdapter and DummyLogger.
    /// </summary>
    public interface ILogger
    {
        /// <summary>
        /// Raised with plain EventArgs, so a handler learns only that the configuration changed.
        /// Anything it cached from Name or the Is*Enabled flags has to be read again.
        /// </summary>
        event EventHandler<EventArgs> LoggerReconfigured;
        string Name { get; }
        /// <summary>
        /// The six flags, one for each LogLevel except Off, give a caller a cheap test before it
        /// formats an expensive message.
        /// </summary>
        bool IsTraceEnabled { get; }
        bool IsDebugEnabled { get; }
        bool IsInfoEnabled { get; }
        bool IsWarnEnabled { get; }
        bool IsErrorEnabled { get; }
        bool IsFatalEnabled { get; }
        /// <summary>
        /// Accepts any LogLevel, including Off. The enum values count up from Trace = 0, so Warn is
        /// 3 and Off is 6, while the flag properties above exist only for the values 0 through 5.
        /// </summary>
        bool IsEnabled(LogLevel i_Level);
        void Log<T>(LogLevel i_Level, T i_Value, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0);
        /// <summary>
        /// Adds an IFormatProvider for turning the value into text, for example to fix the culture
        /// used for numbers and dates.
        /// </summary>
        void Log<T>(LogLevel i_Level, IFormatProvider i_FormatProvider, T i_Value, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0);
        /// <summary>
        /// Takes a delegate instead of a finished string, so the message is built inside the logger
        /// rather than by the caller before the call.
        /// </summary>
        void Log(LogLevel i_Level, Func<string> i_MessageFunc, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0);
        /// <summary>
        /// Pairs a message with an exception at a chosen level. In the level families the same
        /// shape is an overload of the level name itself, such as Error(string, Exception).
        /// </summary>
        void LogException(LogLevel i_Level, string i_Message, Exception i_Exception, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0);
        /// <summary>
        /// Because i_Args follows the optional caller parameters, a positional argument after
        /// i_Message is first matched to i_FilePath and then to i_LineNum. Passing i_Args by name
        /// keeps the caller values automatic.
        /// </summary>
        void Log(LogLevel i_Level, IFormatProvider i_FormatProvider, string i_Message, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0, params object[] i_Args);
        /// <summary>
        /// A call with only a message binds here rather than to the next overload, because C#
        /// prefers a method applicable in normal form over one applicable only with an expanded,
        /// empty params array.
        /// </summary>
        void Log(LogLevel i_Level, string i_Message, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0);
        /// <summary>
        /// Takes a message with an argument array, whose positional arguments are matched against
        /// i_FilePath and i_LineNum in the same order as in the provider overload above.
        /// </summary>
        void Log(LogLevel i_Level, string i_Message, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0, params object[] i_Args);
        /// <summary>
        /// The one-, two- and three-argument generic overloads take their arguments as TArgument
        /// types, so value types are not boxed at the call and no argument array is allocated.
        /// </summary>
        void Log<TArgument>(LogLevel i_Level, IFormatProvider i_FormatProvider, string i_Message, TArgument i_Argument, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0);
        /// <summary>
        /// For Log(LogLevel.Info, "Count {0}", 3), TArgument is inferred as int. This overload wins
        /// because 3 cannot convert to the string i_FilePath that every non-generic message
        /// overload expects in that position.
        /// </summary>
        void Log<TArgument>(LogLevel i_Level, string i_Message, TArgument i_Argument, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0);
        /// <summary>
        /// Two typed arguments with a provider. Each type is inferred separately, so (int, string)
        /// and (string, int) are both accepted without conversion.
        /// </summary>
        void Log<TArgument1, TArgument2>(LogLevel i_Level, IFormatProvider i_FormatProvider, string i_Message, TArgument1 i_Argument1, TArgument2 i_Argument2, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0);
        void Log<TArgument1, TArgument2>(LogLevel i_Level, string i_Message, TArgument1 i_Argument1, TArgument2 i_Argument2, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0);
        /// <summary>
        /// Three typed arguments is the most the generic overloads take; a call with more arguments
        /// goes through the params overloads.
        /// </summary>
        void Log<TArgument1, TArgument2, TArgument3>(LogLevel i_Level, IFormatProvider i_FormatProvider, string i_Message, TArgument1 i_Argument1, TArgument2 i_Argument2, TArgument3 i_Argument3, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0);
        void Log<TArgument1, TArgument2, TArgument3>(LogLevel i_Level, string i_Message, TArgument1 i_Argument1, TArgument2 i_Argument2, TArgument3 i_Argument3, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0);
        /// <summary>
        /// The Trace family repeats the thirteen Log shapes without the LogLevel argument. Debug,
        /// Info, Warn, Error and Fatal below follow the same pattern in the same order.
        /// </summary>
        void Trace<T>(T i_Value, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0);
        void Trace<T>(IFormatProvider i_FormatProvider, T i_Value, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0);
        void Trace(Func<string> i_MessageFunc, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0);
        /// <summary>
        /// Trace's message-and-exception overload: the exception comes before the caller
        /// parameters, so the file and line stay automatic.
        /// </summary>
        void Trace(string i_Message, Exception i_Exception, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0);
        void Trace(IFormatProvider i_FormatProvider, string i_Message, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0, params object[] i_Args);
        void Trace(string i_Message, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0);
        void Trace(string i_Message, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0, params object[] i_Args);
        void Trace<TArgument>(IFormatProvider i_FormatProvider, string i_Message, TArgument i_Argument, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0);
        void Trace<TArgument>(string i_Message, TArgument i_Argument, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0);
        void Trace<TArgument1, TArgument2>(IFormatProvider i_FormatProvider, string i_Message, TArgument1 i_Argument1, TArgument2 i_Argument2, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0);
        void Trace<TArgument1, TArgument2>(string i_Message, TArgument1 i_Argument1, TArgument2 i_Argument2, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0);
        void Trace<TArgument1, TArgument2, TArgument3>(IFormatProvider i_FormatProvider, string i_Message, TArgument1 i_Argument1, TArgument2 i_Argument2, TArgument3 i_Argument3, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0);
        void Trace<TArgument1, TArgument2, TArgument3>(string i_Message, TArgument1 i_Argument1, TArgument2 i_Argument2, TArgument3 i_Argument3, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0);
        /// <summary>
        /// The Debug family has the same thirteen shapes as Trace, with the method name standing in
        /// for the level argument.
        /// </summary>
        void Debug<T>(T i_Value, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0);
        void Debug<T>(IFormatProvider i_FormatProvider, T i_Value, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0);
        void Debug(Func<string> i_MessageFunc, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0);
        void Debug(string i_Message, Exception i_Exception, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0);
        void Debug(IFormatProvider i_FormatProvider, string i_Message, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0, params object[] i_Args);
        void Debug(string i_Message, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0);
        void Debug(string i_Message, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0, params object[] i_Args);
        void Debug<TArgument>(IFormatProvider i_FormatProvider, string i_Message, TArgument i_Argument, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0);
        void Debug<TArgument>(string i_Message, TArgument i_Argument, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0);
        void Debug<TArgument1, TArgument2>(IFormatProvider i_FormatProvider, string i_Message, TArgument1 i_Argument1, TArgument2 i_Argument2, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0);
        void Debug<TArgument1, TArgument2>(string i_Message, TArgument1 i_Argument1, TArgument2 i_Argument2, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0);
        void Debug<TArgument1, TArgument2, TArgument3>(IFormatProvider i_FormatProvider, string i_Message, TArgument1 i_Argument1, TArgument2 i_Argument2, TArgument3 i_Argument3, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0);
        void Debug<TArgument1, TArgument2, TArgument3>(string i_Message, TArgument1 i_Argument1, TArgument2 i_Argument2, TArgument3 i_Argument3, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0);
        /// <summary>
        /// The Info family has the same thirteen shapes, in the same order as Trace and Debug.
        /// </summary>
        void Info<T>(T i_Value, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0);
        void Info<T>(IFormatProvider i_FormatProvider, T i_Value, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0);
        void Info(Func<string> i_MessageFunc, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0);
        void Info(string i_Message, Exception i_Exception, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0);
        void Info(IFormatProvider i_FormatProvider, string i_Message, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0, params object[] i_Args);
        void Info(string i_Message, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0);
        void Info(string i_Message, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0, params object[] i_Args);
        void Info<TArgument>(IFormatProvider i_FormatProvider, string i_Message, TArgument i_Argument, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0);
        void Info<TArgument>(string i_Message, TArgument i_Argument, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0);
        void Info<TArgument1, TArgument2>(IFormatProvider i_FormatProvider, string i_Message, TArgument1 i_Argument1, TArgument2 i_Argument2, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0);
        void Info<TArgument1, TArgument2>(string i_Message, TArgument1 i_Argument1, TArgument2 i_Argument2, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0);
        void Info<TArgument1, TArgument2, TArgument3>(IFormatProvider i_FormatProvider, string i_Message, TArgument1 i_Argument1, TArgument2 i_Argument2, TArgument3 i_Argument3, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0);
        void Info<TArgument1, TArgument2, TArgument3>(string i_Message, TArgument1 i_Argument1, TArgument2 i_Argument2, TArgument3 i_Argument3, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0);
        /// <summary>
        /// The Warn family has the same thirteen shapes, in the same order as the families above.
        /// </summary>
        void Warn<T>(T i_Value, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0);
        void Warn<T>(IFormatProvider i_FormatProvider, T i_Value, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0);
        void Warn(Func<string> i_MessageFunc, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0);
        void Warn(string i_Message, Exception i_Exception, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0);
        void Warn(IFormatProvider i_FormatProvider, string i_Message, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0, params object[] i_Args);
        void Warn(string i_Message, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0);
        void Warn(string i_Message, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0, params object[] i_Args);
        void Warn<TArgument>(IFormatProvider i_FormatProvider, string i_Message, TArgument i_Argument, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0);
        void Warn<TArgument>(string i_Message, TArgument i_Argument, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0);
        void Warn<TArgument1, TArgument2>(IFormatProvider i_FormatProvider, string i_Message, TArgument1 i_Argument1, TArgument2 i_Argument2, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0);
        void Warn<TArgument1, TArgument2>(string i_Message, TArgument1 i_Argument1, TArgument2 i_Argument2, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0);
        void Warn<TArgument1, TArgument2, TArgument3>(IFormatProvider i_FormatProvider, string i_Message, TArgument1 i_Argument1, TArgument2 i_Argument2, TArgument3 i_Argument3, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0);
        void Warn<TArgument1, TArgument2, TArgument3>(string i_Message, TArgument1 i_Argument1, TArgument2 i_Argument2, TArgument3 i_Argument3, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0);
        /// <summary>
        /// The Error family has the same thirteen shapes, in the same order as the families above.
        /// </summary>
        void Error<T>(T i_Value, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0);
        void Error<T>(IFormatProvider i_FormatProvider, T i_Value, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0);
        void Error(Func<string> i_MessageFunc, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0);
        /// <summary>
        /// JsonSerializationHelper reports failed JSON reads through this overload. The caller
        /// attributes therefore record that helper's file and line, not the code that asked for the
        /// read.
        /// </summary>
        void Error(string i_Message, Exception i_Exception, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0);
        void Error(IFormatProvider i_FormatProvider, string i_Message, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0, params object[] i_Args);
        void Error(string i_Message, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0);
        void Error(string i_Message, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0, params object[] i_Args);
        void Error<TArgument>(IFormatProvider i_FormatProvider, string i_Message, TArgument i_Argument, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0);
        void Error<TArgument>(string i_Message, TArgument i_Argument, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0);
        void Error<TArgument1, TArgument2>(IFormatProvider i_FormatProvider, string i_Message, TArgument1 i_Argument1, TArgument2 i_Argument2, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0);
        void Error<TArgument1, TArgument2>(string i_Message, TArgument1 i_Argument1, TArgument2 i_Argument2, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0);
        void Error<TArgument1, TArgument2, TArgument3>(IFormatProvider i_FormatProvider, string i_Message, TArgument1 i_Argument1, TArgument2 i_Argument2, TArgument3 i_Argument3, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0);
        void Error<TArgument1, TArgument2, TArgument3>(string i_Message, TArgument1 i_Argument1, TArgument2 i_Argument2, TArgument3 i_Argument3, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0);
        /// <summary>
        /// The Fatal family is the last one. Off, the LogLevel value after Fatal, has no writing
        /// methods of its own, and among the members here only IsEnabled and the Log family accept
        /// it.
        /// </summary>
        void Fatal<T>(T i_Value, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0);
        void Fatal<T>(IFormatProvider i_FormatProvider, T i_Value, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0);
        void Fatal(Func<string> i_MessageFunc, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0);
        void Fatal(string i_Message, Exception i_Exception, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0);
        void Fatal(IFormatProvider i_FormatProvider, string i_Message, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0, params object[] i_Args);
        void Fatal(string i_Message, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0);
        void Fatal(string i_Message, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0, params object[] i_Args);
        void Fatal<TArgument>(IFormatProvider i_FormatProvider, string i_Message, TArgument i_Argument, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0);
        void Fatal<TArgument>(string i_Message, TArgument i_Argument, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0);
        void Fatal<TArgument1, TArgument2>(IFormatProvider i_FormatProvider, string i_Message, TArgument1 i_Argument1, TArgument2 i_Argument2, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0);
        void Fatal<TArgument1, TArgument2>(string i_Message, TArgument1 i_Argument1, TArgument2 i_Argument2, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0);
        void Fatal<TArgument1, TArgument2, TArgument3>(IFormatProvider i_FormatProvider, string i_Message, TArgument1 i_Argument1, TArgument2 i_Argument2, TArgument3 i_Argument3, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0);
        void Fatal<TArgument1, TArgument2, TArgument3>(string i_Message, TArgument1 i_Argument1, TArgument2 i_Argument2, TArgument3 i_Argument3, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0);
    }
}
