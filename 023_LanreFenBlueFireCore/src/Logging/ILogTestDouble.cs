/*
 * Common.Logging ILog that writes nothing anywhere. Each level has a settable enabled flag, all
 * true by default except trace. Overloads that take a message or format string only check their
 * flag and return, so their arguments are never formatted. Overloads that take a
 * FormatMessageHandler callback run the callback when the level is enabled. They give it a handler
 * that formats with string.Format, using the format provider when one is passed. The formatted
 * text goes back to the callback, and the exception argument plays no part. The context properties
 * are plain storage and start as null.
 */
using Common.Logging;
using System;

namespace LanreFen.BlueFire.Core.Logging
{
    public class ILogTestDouble : ILog
    {
        /// <summary>
        /// Switching a flag off stops that level's callbacks from running; it has no other effect.
        /// </summary>
        public bool IsDebugEnabled { get; set; } = true;
        public bool IsErrorEnabled { get; set; } = true;
        public bool IsFatalEnabled { get; set; } = true;
        public bool IsInfoEnabled { get; set; } = true;
        /// <summary>
        /// Trace starts disabled, so trace callbacks run only after this is set to true.
        /// </summary>
        public bool IsTraceEnabled { get; set; }
        public bool IsWarnEnabled { get; set; } = true;

        /// <summary>
        /// Context objects are only stored; nothing in this class reads them.
        /// </summary>
        public IVariablesContext GlobalVariablesContext { get; set; }

        public INestedVariablesContext NestedThreadVariablesContext { get; set; }

        public IVariablesContext ThreadVariablesContext { get; set; }


        /// <summary>
        /// Returns without output whether trace is on or off; message is never turned into text.
        /// </summary>
        public void Trace(object message)
        {
            if (!IsTraceEnabled)
            {
                return;
            }
        }
        /// <summary>
        /// The exception is neither inspected nor rethrown.
        /// </summary>
        public void Trace(object message, Exception exception)
        {
            if (!IsTraceEnabled)
            {
                return;
            }
        }
        /// <summary>
        /// Format and args are never combined, so a format string that does not match its arguments
        /// raises no FormatException here.
        /// </summary>
        public void TraceFormat(string format, params object[] args)
        {
            if (!IsTraceEnabled)
            {
                return;
            }
        }
        /// <summary>
        /// Like the other trace format overloads, this ends at the flag check whichever way it
        /// goes.
        /// </summary>
        public void TraceFormat(string format, Exception exception, params object[] args)
        {
            if (!IsTraceEnabled)
            {
                return;
            }
        }
        public void TraceFormat(IFormatProvider formatProvider, string format, params object[] args)
        {
            if (!IsTraceEnabled)
            {
                return;
            }
        }
        public void TraceFormat(IFormatProvider formatProvider, string format, Exception exception, params object[] args)
        {
            if (!IsTraceEnabled)
            {
                return;
            }
        }
        /// <summary>
        /// The handler returns string.Format(format, args), so m =&gt; m("{0} rows", 3) hands "3
        /// rows" back to the callback; that text is then dropped.
        /// </summary>
        public void Trace(Action<FormatMessageHandler> formatMessageCallback)
        {
            if (IsTraceEnabled)
            {
                formatMessageCallback((format, args) => string.Format(format, args));
            }
        }
        /// <summary>
        /// Behaves like the callback overload above; the exception does not take part.
        /// </summary>
        public void Trace(Action<FormatMessageHandler> formatMessageCallback, Exception exception)
        {
            if (IsTraceEnabled)
            {
                formatMessageCallback((format, args) => string.Format(format, args));
            }
        }
        /// <summary>
        /// Formatting follows formatProvider, for example a culture that writes 1.5 as "1,5".
        /// </summary>
        public void Trace(IFormatProvider formatProvider, Action<FormatMessageHandler> formatMessageCallback)
        {
            if (IsTraceEnabled)
            {
                formatMessageCallback((format, args) => string.Format(formatProvider, format, args));
            }
        }
        /// <summary>
        /// A bad format string used inside the callback throws FormatException out to the caller.
        /// </summary>
        public void Trace(IFormatProvider formatProvider, Action<FormatMessageHandler> formatMessageCallback, Exception exception)
        {
            if (IsTraceEnabled)
            {
                formatMessageCallback((format, args) => string.Format(formatProvider, format, args));
            }
        }

        /// <summary>
        /// Debug is on by default, but this overload returns without output either way.
        /// </summary>
        public void Debug(object message)
        {
            if (!IsDebugEnabled)
            {
                return;
            }
        }
        /// <summary>
        /// The exception is dropped just as the message is.
        /// </summary>
        public void Debug(object message, Exception exception)
        {
            if (!IsDebugEnabled)
            {
                return;
            }
        }
        /// <summary>
        /// args stays unformatted and no string is built.
        /// </summary>
        public void DebugFormat(string format, params object[] args)
        {
            if (!IsDebugEnabled)
            {
                return;
            }
        }
        public void DebugFormat(string format, Exception exception, params object[] args)
        {
            if (!IsDebugEnabled)
            {
                return;
            }
        }
        /// <summary>
        /// The provider is passed in but, with nothing formatted, it never affects the outcome.
        /// </summary>
        public void DebugFormat(IFormatProvider formatProvider, string format, params object[] args)
        {
            if (!IsDebugEnabled)
            {
                return;
            }
        }
        public void DebugFormat(IFormatProvider formatProvider, string format, Exception exception, params object[] args)
        {
            if (!IsDebugEnabled)
            {
                return;
            }
        }
        /// <summary>
        /// The callback runs synchronously on the caller's thread, so anything it does happens
        /// before Debug returns.
        /// </summary>
        public void Debug(Action<FormatMessageHandler> formatMessageCallback)
        {
            if (IsDebugEnabled)
            {
                formatMessageCallback((format, args) => string.Format(format, args));
            }
        }
        /// <summary>
        /// Same as the previous callback overload; the exception is not attached to the message.
        /// </summary>
        public void Debug(Action<FormatMessageHandler> formatMessageCallback, Exception exception)
        {
            if (IsDebugEnabled)
            {
                formatMessageCallback((format, args) => string.Format(format, args));
            }
        }
        /// <summary>
        /// Every message the callback formats uses the caller's formatProvider.
        /// </summary>
        public void Debug(IFormatProvider formatProvider, Action<FormatMessageHandler> formatMessageCallback)
        {
            if (IsDebugEnabled)
            {
                formatMessageCallback((format, args) => string.Format(formatProvider, format, args));
            }
        }
        public void Debug(IFormatProvider formatProvider, Action<FormatMessageHandler> formatMessageCallback, Exception exception)
        {
            if (IsDebugEnabled)
            {
                formatMessageCallback((format, args) => string.Format(formatProvider, format, args));
            }
        }

        /// <summary>
        /// Info's message overloads behave like Debug's: a flag check, then nothing.
        /// </summary>
        public void Info(object message)
        {
            if (!IsInfoEnabled)
            {
                return;
            }
        }
        public void Info(object message, Exception exception)
        {
            if (!IsInfoEnabled)
            {
                return;
            }
        }
        /// <summary>
        /// A null format or null args pass without error, since nothing is formatted.
        /// </summary>
        public void InfoFormat(string format, params object[] args)
        {
            if (!IsInfoEnabled)
            {
                return;
            }
        }
        public void InfoFormat(string format, Exception exception, params object[] args)
        {
            if (!IsInfoEnabled)
            {
                return;
            }
        }
        /// <summary>
        /// Provider, format and args all go unread on this path.
        /// </summary>
        public void InfoFormat(IFormatProvider formatProvider, string format, params object[] args)
        {
            if (!IsInfoEnabled)
            {
                return;
            }
        }
        public void InfoFormat(IFormatProvider formatProvider, string format, Exception exception, params object[] args)
        {
            if (!IsInfoEnabled)
            {
                return;
            }
        }
        /// <summary>
        /// With IsInfoEnabled false the callback never runs, so any work inside it is skipped
        /// entirely.
        /// </summary>
        public void Info(Action<FormatMessageHandler> formatMessageCallback)
        {
            if (IsInfoEnabled)
            {
                formatMessageCallback((format, args) => string.Format(format, args));
            }
        }
        public void Info(Action<FormatMessageHandler> formatMessageCallback, Exception exception)
        {
            if (IsInfoEnabled)
            {
                formatMessageCallback((format, args) => string.Format(format, args));
            }
        }
        /// <summary>
        /// The callback may call the handler several times, and each call formats with the given
        /// provider.
        /// </summary>
        public void Info(IFormatProvider formatProvider, Action<FormatMessageHandler> formatMessageCallback)
        {
            if (IsInfoEnabled)
            {
                formatMessageCallback((format, args) => string.Format(formatProvider, format, args));
            }
        }
        public void Info(IFormatProvider formatProvider, Action<FormatMessageHandler> formatMessageCallback, Exception exception)
        {
            if (IsInfoEnabled)
            {
                formatMessageCallback((format, args) => string.Format(formatProvider, format, args));
            }
        }

        /// <summary>
        /// Warn's overloads follow the same pattern and consult only IsWarnEnabled.
        /// </summary>
        public void Warn(object message)
        {
            if (!IsWarnEnabled)
            {
                return;
            }
        }
        public void Warn(object message, Exception exception)
        {
            if (!IsWarnEnabled)
            {
                return;
            }
        }
        public void WarnFormat(string format, params object[] args)
        {
            if (!IsWarnEnabled)
            {
                return;
            }
        }
        public void WarnFormat(string format, Exception exception, params object[] args)
        {
            if (!IsWarnEnabled)
            {
                return;
            }
        }
        /// <summary>
        /// Returns after the flag check without reading the format provider.
        /// </summary>
        public void WarnFormat(IFormatProvider formatProvider, string format, params object[] args)
        {
            if (!IsWarnEnabled)
            {
                return;
            }
        }
        public void WarnFormat(IFormatProvider formatProvider, string format, Exception exception, params object[] args)
        {
            if (!IsWarnEnabled)
            {
                return;
            }
        }
        /// <summary>
        /// A callback that never calls the handler is still run when warnings are enabled.
        /// </summary>
        public void Warn(Action<FormatMessageHandler> formatMessageCallback)
        {
            if (IsWarnEnabled)
            {
                formatMessageCallback((format, args) => string.Format(format, args));
            }
        }
        public void Warn(Action<FormatMessageHandler> formatMessageCallback, Exception exception)
        {
            if (IsWarnEnabled)
            {
                formatMessageCallback((format, args) => string.Format(format, args));
            }
        }
        /// <summary>
        /// Exceptions thrown by the callback propagate to the caller, because nothing here catches
        /// them.
        /// </summary>
        public void Warn(IFormatProvider formatProvider, Action<FormatMessageHandler> formatMessageCallback)
        {
            if (IsWarnEnabled)
            {
                formatMessageCallback((format, args) => string.Format(formatProvider, format, args));
            }
        }
        public void Warn(IFormatProvider formatProvider, Action<FormatMessageHandler> formatMessageCallback, Exception exception)
        {
            if (IsWarnEnabled)
            {
                formatMessageCallback((format, args) => string.Format(formatProvider, format, args));
            }
        }

        /// <summary>
        /// Error is on by default but, like every level, records nothing.
        /// </summary>
        public void Error(object message)
        {
            if (!IsErrorEnabled)
            {
                return;
            }
        }
        public void Error(object message, Exception exception)
        {
            if (!IsErrorEnabled)
            {
                return;
            }
        }
        public void ErrorFormat(string format, params object[] args)
        {
            if (!IsErrorEnabled)
            {
                return;
            }
        }
        public void ErrorFormat(string format, Exception exception, params object[] args)
        {
            if (!IsErrorEnabled)
            {
                return;
            }
        }
        /// <summary>
        /// No string is produced even when error logging is enabled.
        /// </summary>
        public void ErrorFormat(IFormatProvider formatProvider, string format, params object[] args)
        {
            if (!IsErrorEnabled)
            {
                return;
            }
        }
        /// <summary>
        /// Both the exception and args are dropped without formatting.
        /// </summary>
        public void ErrorFormat(IFormatProvider formatProvider, string format, Exception exception, params object[] args)
        {
            if (!IsErrorEnabled)
            {
                return;
            }
        }
        /// <summary>
        /// The handler returns the formatted string to the callback each time it is called.
        /// </summary>
        public void Error(Action<FormatMessageHandler> formatMessageCallback)
        {
            if (IsErrorEnabled)
            {
                formatMessageCallback((format, args) => string.Format(format, args));
            }
        }
        public void Error(Action<FormatMessageHandler> formatMessageCallback, Exception exception)
        {
            if (IsErrorEnabled)
            {
                formatMessageCallback((format, args) => string.Format(format, args));
            }
        }
        public void Error(IFormatProvider formatProvider, Action<FormatMessageHandler> formatMessageCallback)
        {
            if (IsErrorEnabled)
            {
                formatMessageCallback((format, args) => string.Format(formatProvider, format, args));
            }
        }
        /// <summary>
        /// Behaves like the other provider callbacks; the exception is not passed on.
        /// </summary>
        public void Error(IFormatProvider formatProvider, Action<FormatMessageHandler> formatMessageCallback, Exception exception)
        {
            if (IsErrorEnabled)
            {
                formatMessageCallback((format, args) => string.Format(formatProvider, format, args));
            }
        }

        /// <summary>
        /// Fatal mirrors Error: it checks the flag, returns, and has no side effects.
        /// </summary>
        public void Fatal(object message)
        {
            if (!IsFatalEnabled)
            {
                return;
            }
        }
        public void Fatal(object message, Exception exception)
        {
            if (!IsFatalEnabled)
            {
                return;
            }
        }
        /// <summary>
        /// Nothing is thrown from here, even with an invalid format string.
        /// </summary>
        public void FatalFormat(string format, params object[] args)
        {
            if (!IsFatalEnabled)
            {
                return;
            }
        }
        public void FatalFormat(string format, Exception exception, params object[] args)
        {
            if (!IsFatalEnabled)
            {
                return;
            }
        }
        public void FatalFormat(IFormatProvider formatProvider, string format, params object[] args)
        {
            if (!IsFatalEnabled)
            {
                return;
            }
        }
        public void FatalFormat(IFormatProvider formatProvider, string format, Exception exception, params object[] args)
        {
            if (!IsFatalEnabled)
            {
                return;
            }
        }
        /// <summary>
        /// Fatal callbacks run by default because IsFatalEnabled starts as true.
        /// </summary>
        public void Fatal(Action<FormatMessageHandler> formatMessageCallback)
        {
            if (IsFatalEnabled)
            {
                formatMessageCallback((format, args) => string.Format(format, args));
            }
        }
        public void Fatal(Action<FormatMessageHandler> formatMessageCallback, Exception exception)
        {
            if (IsFatalEnabled)
            {
                formatMessageCallback((format, args) => string.Format(format, args));
            }
        }
        /// <summary>
        /// Culture-specific formatting comes from formatProvider rather than from the current
        /// culture, unless the provider is null.
        /// </summary>
        public void Fatal(IFormatProvider formatProvider, Action<FormatMessageHandler> formatMessageCallback)
        {
            if (IsFatalEnabled)
            {
                formatMessageCallback((format, args) => string.Format(formatProvider, format, args));
            }
        }
        /// <summary>
        /// Like the other overloads, this returns nothing and keeps no record of the message.
        /// </summary>
        public void Fatal(IFormatProvider formatProvider, Action<FormatMessageHandler> formatMessageCallback, Exception exception)
        {
            if (IsFatalEnabled)
            {
                formatMessageCallback((format, args) => string.Format(formatProvider, format, args));
            }
        }

    }
}
