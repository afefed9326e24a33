/*
 * Implements ILogger as a sink that throws everything away. Every level check reports false, every
 * logging overload has an empty body, and the reconfiguration event keeps no subscribers. Callers
 * can hold an ILogger without null checks and call any overload, and no output, formatting or
 * state change results. The class has no fields, so one instance can be shared across threads.
 * Arguments still reach it: before each call the caller evaluates them, builds any params array,
 * and the compiler fills in the caller's file path and line number.
 */
using System;
using System.Runtime.CompilerServices;

using Cannoli.v5_0.Interfaces;


namespace Cannoli.v5_0.Logging
    {
    /// <summary>
    /// Holds no state, so construction has no side effects and any two instances behave the same
    /// way. Any overload can be called in any order, before or after any other, and each time
    /// nothing happens.
    /// </summary>
    public class DummyLogger : ILogger
        {
        /// <summary>
        /// The add and remove accessors have empty bodies, so subscribing keeps no reference to the
        /// handler. The handler can never be raised and is never kept alive by this logger.
        /// Removing a handler that was never added does nothing either.
        /// </summary>
        public event EventHandler<EventArgs> LoggerReconfigured
            {
            add
                {
                }

            remove
                {
                }
            }

        /// <summary>
        /// Returns null rather than an empty string, so code that reads Name must handle null when
        /// it is given this logger, for example before comparing, splitting or taking Length.
        /// String interpolation of it produces an empty segment.
        /// </summary>
        public string Name => null;
        /// <summary>
        /// All six per-level flags are always false. A caller that wraps costly message building in
        /// a check such as if (logger.IsDebugEnabled) skips that work entirely, and so avoids the
        /// argument evaluation that a direct call to the methods below cannot prevent.
        /// </summary>
        public bool IsTraceEnabled => false;
        public bool IsDebugEnabled => false;
        public bool IsInfoEnabled => false;
        public bool IsWarnEnabled => false;
        public bool IsErrorEnabled => false;
        public bool IsFatalEnabled => false;


        /// <summary>
        /// Answers false for every LogLevel value, including Off and values outside the enum,
        /// because the level is never inspected. LogLevelAdapter.Adapt, by contrast, throws
        /// ArgumentOutOfRangeException for an unknown level.
        /// </summary>
        public bool IsEnabled(LogLevel i_Level)
            {
            return false;
            }

        /// <summary>
        /// The generic value overload takes T directly, so a value type such as an int passes
        /// without boxing. The value is never formatted, so its ToString is not called and no side
        /// effect of formatting happens. The compiler supplies the caller-info parameters at the
        /// call site unless they are passed explicitly, and they are ignored.
        /// </summary>
        public void Log<T>(LogLevel i_Level, T i_Value, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0)
            {
            }

        /// <summary>
        /// The IFormatProvider is never used or dereferenced, so null, CultureInfo.InvariantCulture
        /// or any other provider gives the same result.
        /// </summary>
        public void Log<T>(LogLevel i_Level, IFormatProvider i_FormatProvider, T i_Value, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0)
            {
            }

        /// <summary>
        /// The delegate is never invoked, so whatever the lambda would compute never happens,
        /// including its side effects and any exception it would throw. This is the overload that
        /// defers message building, and here the building costs nothing.
        /// </summary>
        public void Log(LogLevel i_Level, Func<string> i_MessageFunc, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0)
            {
            }

        /// <summary>
        /// The exception is never read or rethrown, and nothing checks for null. A null message, a
        /// null exception or both return normally.
        /// </summary>
        public void LogException(LogLevel i_Level, string i_Message, Exception i_Exception, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0)
            {
            }

        /// <summary>
        /// In this params form the compiler creates the array at the call site and boxes any
        /// value-type elements before this empty body runs. The array, the provider and the message
        /// are all dropped unread.
        /// </summary>
        public void Log(LogLevel i_Level, IFormatProvider i_FormatProvider, string i_Message, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0, params object[] i_Args)
            {
            }

        /// <summary>
        /// A call with just a level and a message binds to this overload, not to Log&lt;T&gt; or
        /// the params overload below. C# prefers a non-generic method and, among non-generic
        /// methods, one that applies without an empty params array.
        /// </summary>
        public void Log(LogLevel i_Level, string i_Message, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0)
            {
            }

        /// <summary>
        /// With positional arguments, values for the params array can only come after explicit
        /// i_FilePath and i_LineNum values, because those two parameters come first. As elsewhere,
        /// every value is discarded.
        /// </summary>
        public void Log(LogLevel i_Level, string i_Message, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0, params object[] i_Args)
            {
            }

        /// <summary>
        /// The generic forms with one, two and three typed arguments let callers pass format
        /// arguments without a params array. Like every other overload here, they ignore those
        /// arguments.
        /// </summary>
        public void Log<TArgument>(LogLevel i_Level, IFormatProvider i_FormatProvider, string i_Message, TArgument i_Argument, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0)
            {
            }

        /// <summary>
        /// The message is never parsed for placeholders. A mismatch between placeholders and
        /// arguments therefore raises no FormatException here.
        /// </summary>
        public void Log<TArgument>(LogLevel i_Level, string i_Message, TArgument i_Argument, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0)
            {
            }

        /// <summary>
        /// For example, Log(level, provider, "{0} of {1}", 3, 7) binds here with TArgument1 and
        /// TArgument2 both int. The params overload cannot take 3 as its string i_FilePath, so no
        /// array is built and neither int is boxed.
        /// </summary>
        public void Log<TArgument1, TArgument2>(LogLevel i_Level, IFormatProvider i_FormatProvider, string i_Message, TArgument1 i_Argument1, TArgument2 i_Argument2, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0)
            {
            }

        public void Log<TArgument1, TArgument2>(LogLevel i_Level, string i_Message, TArgument1 i_Argument1, TArgument2 i_Argument2, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0)
            {
            }

        public void Log<TArgument1, TArgument2, TArgument3>(LogLevel i_Level, IFormatProvider i_FormatProvider, string i_Message, TArgument1 i_Argument1, TArgument2 i_Argument2, TArgument3 i_Argument3, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0)
            {
            }

        /// <summary>
        /// Three typed arguments is the largest fixed form in this class.
        /// </summary>
        public void Log<TArgument1, TArgument2, TArgument3>(LogLevel i_Level, string i_Message, TArgument1 i_Argument1, TArgument2 i_Argument2, TArgument3 i_Argument3, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0)
            {
            }

        /// <summary>
        /// The Trace overloads mirror the Log shapes with the level fixed by the method name, and
        /// like IsTraceEnabled they do nothing. No configuration can turn them on for this logger,
        /// since it has no state to configure.
        /// </summary>
        public void Trace<T>(T i_Value, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0)
            {
            }

        public void Trace<T>(IFormatProvider i_FormatProvider, T i_Value, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0)
            {
            }

        public void Trace(Func<string> i_MessageFunc, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0)
            {
            }

        /// <summary>
        /// When the second argument is an Exception, C# chooses this non-generic overload over
        /// Trace&lt;TArgument&gt;, because a non-generic candidate wins a tie with a generic one.
        /// Either way the exception is dropped.
        /// </summary>
        public void Trace(string i_Message, Exception i_Exception, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0)
            {
            }

        /// <summary>
        /// Here the provider comes first and there is no level argument. The params array is still
        /// built at the call site, as for Log.
        /// </summary>
        public void Trace(IFormatProvider i_FormatProvider, string i_Message, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0, params object[] i_Args)
            {
            }

        public void Trace(string i_Message, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0)
            {
            }

        public void Trace(string i_Message, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0, params object[] i_Args)
            {
            }

        public void Trace<TArgument>(IFormatProvider i_FormatProvider, string i_Message, TArgument i_Argument, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0)
            {
            }

        public void Trace<TArgument>(string i_Message, TArgument i_Argument, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0)
            {
            }

        public void Trace<TArgument1, TArgument2>(IFormatProvider i_FormatProvider, string i_Message, TArgument1 i_Argument1, TArgument2 i_Argument2, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0)
            {
            }

        public void Trace<TArgument1, TArgument2>(string i_Message, TArgument1 i_Argument1, TArgument2 i_Argument2, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0)
            {
            }

        public void Trace<TArgument1, TArgument2, TArgument3>(IFormatProvider i_FormatProvider, string i_Message, TArgument1 i_Argument1, TArgument2 i_Argument2, TArgument3 i_Argument3, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0)
            {
            }

        public void Trace<TArgument1, TArgument2, TArgument3>(string i_Message, TArgument1 i_Argument1, TArgument2 i_Argument2, TArgument3 i_Argument3, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0)
            {
            }

        /// <summary>
        /// Debug overloads accept the same shapes as Trace. Because IsDebugEnabled is false, a
        /// caller that checks it first avoids evaluating arguments, while a direct call still
        /// evaluates them before the empty body runs.
        /// </summary>
        public void Debug<T>(T i_Value, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0)
            {
            }

        public void Debug<T>(IFormatProvider i_FormatProvider, T i_Value, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0)
            {
            }

        /// <summary>
        /// The delegate is never invoked, so a lambda passed here runs no code at all. An
        /// interpolated string passed to Debug(string), by contrast, is still built by the caller.
        /// </summary>
        public void Debug(Func<string> i_MessageFunc, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0)
            {
            }

        public void Debug(string i_Message, Exception i_Exception, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0)
            {
            }

        public void Debug(IFormatProvider i_FormatProvider, string i_Message, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0, params object[] i_Args)
            {
            }

        public void Debug(string i_Message, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0)
            {
            }

        public void Debug(string i_Message, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0, params object[] i_Args)
            {
            }

        public void Debug<TArgument>(IFormatProvider i_FormatProvider, string i_Message, TArgument i_Argument, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0)
            {
            }

        public void Debug<TArgument>(string i_Message, TArgument i_Argument, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0)
            {
            }

        public void Debug<TArgument1, TArgument2>(IFormatProvider i_FormatProvider, string i_Message, TArgument1 i_Argument1, TArgument2 i_Argument2, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0)
            {
            }

        public void Debug<TArgument1, TArgument2>(string i_Message, TArgument1 i_Argument1, TArgument2 i_Argument2, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0)
            {
            }

        public void Debug<TArgument1, TArgument2, TArgument3>(IFormatProvider i_FormatProvider, string i_Message, TArgument1 i_Argument1, TArgument2 i_Argument2, TArgument3 i_Argument3, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0)
            {
            }

        public void Debug<TArgument1, TArgument2, TArgument3>(string i_Message, TArgument1 i_Argument1, TArgument2 i_Argument2, TArgument3 i_Argument3, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0)
            {
            }

        /// <summary>
        /// Info overloads take the same shapes. Passing an explicit i_FilePath or i_LineNum
        /// replaces the values the compiler would supply, but it still changes nothing.
        /// </summary>
        public void Info<T>(T i_Value, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0)
            {
            }

        public void Info<T>(IFormatProvider i_FormatProvider, T i_Value, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0)
            {
            }

        public void Info(Func<string> i_MessageFunc, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0)
            {
            }

        public void Info(string i_Message, Exception i_Exception, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0)
            {
            }

        public void Info(IFormatProvider i_FormatProvider, string i_Message, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0, params object[] i_Args)
            {
            }

        public void Info(string i_Message, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0)
            {
            }

        public void Info(string i_Message, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0, params object[] i_Args)
            {
            }

        public void Info<TArgument>(IFormatProvider i_FormatProvider, string i_Message, TArgument i_Argument, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0)
            {
            }

        public void Info<TArgument>(string i_Message, TArgument i_Argument, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0)
            {
            }

        public void Info<TArgument1, TArgument2>(IFormatProvider i_FormatProvider, string i_Message, TArgument1 i_Argument1, TArgument2 i_Argument2, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0)
            {
            }

        public void Info<TArgument1, TArgument2>(string i_Message, TArgument1 i_Argument1, TArgument2 i_Argument2, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0)
            {
            }

        public void Info<TArgument1, TArgument2, TArgument3>(IFormatProvider i_FormatProvider, string i_Message, TArgument1 i_Argument1, TArgument2 i_Argument2, TArgument3 i_Argument3, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0)
            {
            }

        public void Info<TArgument1, TArgument2, TArgument3>(string i_Message, TArgument1 i_Argument1, TArgument2 i_Argument2, TArgument3 i_Argument3, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0)
            {
            }

        /// <summary>
        /// The Warn overloads put no constraint on T or the TArgument types. Any value is accepted
        /// and discarded, including null for reference types.
        /// </summary>
        public void Warn<T>(T i_Value, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0)
            {
            }

        public void Warn<T>(IFormatProvider i_FormatProvider, T i_Value, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0)
            {
            }

        public void Warn(Func<string> i_MessageFunc, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0)
            {
            }

        public void Warn(string i_Message, Exception i_Exception, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0)
            {
            }

        public void Warn(IFormatProvider i_FormatProvider, string i_Message, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0, params object[] i_Args)
            {
            }

        public void Warn(string i_Message, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0)
            {
            }

        public void Warn(string i_Message, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0, params object[] i_Args)
            {
            }

        public void Warn<TArgument>(IFormatProvider i_FormatProvider, string i_Message, TArgument i_Argument, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0)
            {
            }

        public void Warn<TArgument>(string i_Message, TArgument i_Argument, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0)
            {
            }

        public void Warn<TArgument1, TArgument2>(IFormatProvider i_FormatProvider, string i_Message, TArgument1 i_Argument1, TArgument2 i_Argument2, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0)
            {
            }

        public void Warn<TArgument1, TArgument2>(string i_Message, TArgument1 i_Argument1, TArgument2 i_Argument2, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0)
            {
            }

        public void Warn<TArgument1, TArgument2, TArgument3>(IFormatProvider i_FormatProvider, string i_Message, TArgument1 i_Argument1, TArgument2 i_Argument2, TArgument3 i_Argument3, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0)
            {
            }

        public void Warn<TArgument1, TArgument2, TArgument3>(string i_Message, TArgument1 i_Argument1, TArgument2 i_Argument2, TArgument3 i_Argument3, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0)
            {
            }

        /// <summary>
        /// Error overloads behave like the others. An error reported here is recorded nowhere, so
        /// failures that the caller logs before continuing leave no trace while this logger is in
        /// use.
        /// </summary>
        public void Error<T>(T i_Value, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0)
            {
            }

        public void Error<T>(IFormatProvider i_FormatProvider, T i_Value, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0)
            {
            }

        public void Error(Func<string> i_MessageFunc, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0)
            {
            }

        public void Error(string i_Message, Exception i_Exception, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0)
            {
            }

        public void Error(IFormatProvider i_FormatProvider, string i_Message, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0, params object[] i_Args)
            {
            }

        public void Error(string i_Message, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0)
            {
            }

        public void Error(string i_Message, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0, params object[] i_Args)
            {
            }

        public void Error<TArgument>(IFormatProvider i_FormatProvider, string i_Message, TArgument i_Argument, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0)
            {
            }

        public void Error<TArgument>(string i_Message, TArgument i_Argument, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0)
            {
            }

        public void Error<TArgument1, TArgument2>(IFormatProvider i_FormatProvider, string i_Message, TArgument1 i_Argument1, TArgument2 i_Argument2, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0)
            {
            }

        public void Error<TArgument1, TArgument2>(string i_Message, TArgument1 i_Argument1, TArgument2 i_Argument2, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0)
            {
            }

        public void Error<TArgument1, TArgument2, TArgument3>(IFormatProvider i_FormatProvider, string i_Message, TArgument1 i_Argument1, TArgument2 i_Argument2, TArgument3 i_Argument3, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0)
            {
            }

        public void Error<TArgument1, TArgument2, TArgument3>(string i_Message, TArgument1 i_Argument1, TArgument2 i_Argument2, TArgument3 i_Argument3, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0)
            {
            }

        /// <summary>
        /// Fatal, the most severe level, is discarded like the rest. The call returns normally and
        /// does not stop the process, so any shutdown after a fatal error must be done by the
        /// caller.
        /// </summary>
        public void Fatal<T>(T i_Value, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0)
            {
            }

        public void Fatal<T>(IFormatProvider i_FormatProvider, T i_Value, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0)
            {
            }

        public void Fatal(Func<string> i_MessageFunc, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0)
            {
            }

        public void Fatal(string i_Message, Exception i_Exception, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0)
            {
            }

        public void Fatal(IFormatProvider i_FormatProvider, string i_Message, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0, params object[] i_Args)
            {
            }

        public void Fatal(string i_Message, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0)
            {
            }

        public void Fatal(string i_Message, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0, params object[] i_Args)
            {
            }

        public void Fatal<TArgument>(IFormatProvider i_FormatProvider, string i_Message, TArgument i_Argument, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0)
            {
            }

        public void Fatal<TArgument>(string i_Message, TArgument i_Argument, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0)
            {
            }

        public void Fatal<TArgument1, TArgument2>(IFormatProvider i_FormatProvider, string i_Message, TArgument1 i_Argument1, TArgument2 i_Argument2, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0)
            {
            }

        public void Fatal<TArgument1, TArgument2>(string i_Message, TArgument1 i_Argument1, TArgument2 i_Argument2, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0)
            {
            }

        public void Fatal<TArgument1, TArgument2, TArgument3>(IFormatProvider i_FormatProvider, string i_Message, TArgument1 i_Argument1, TArgument2 i_Argument2, TArgument3 i_Argument3, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0)
            {
            }

        /// <summary>
        /// This completes the same grid of overloads that each level has. Because the class
        /// implements ILogger, any member added to that interface needs a matching method here,
        /// empty or not, for the class to compile.
        /// </summary>
        public void Fatal<TArgument1, TArgument2, TArgument3>(string i_Message, TArgument1 i_Argument1, TArgument2 i_Argument2, TArgument3 i_Argument3, [CallerFilePath] string i_FilePath = null, [CallerLineNumber] int i_LineNum = 0)
            {
            }
        }
    }
