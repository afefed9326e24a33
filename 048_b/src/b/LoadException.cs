/*
 * Defines exceptions for a module that failed to load, plus a subclass that also carries a nested
 * exception raised while the first was being handled. The subclass keeps the nested exception in
 * its own field. It writes that exception into serialization data under the key NestedException
 * and reads it back in its serialization constructor. Its ToString prints both exceptions.
 */
using System;
using System.Runtime.Serialization;
using System.Security;

namespace b
{
    [Serializable]
    internal class ModuleLoadException : Exception
    {
        protected ModuleLoadException(SerializationInfo info, StreamingContext context)
            : base(info, context)
        {
        }

        public ModuleLoadException(string message, Exception innerException)
            : base(message, innerException)
        {
        }

        public ModuleLoadException(string message) : base(message)
        {
        }

        public const string Nested = "A nested exception occurred after the primary exception that caused the C++ module to fail to load.\n";
    }

    [Serializable]
    internal class ModuleLoadExceptionHandlerException : ModuleLoadException
    {
        /// <summary>
        /// Reads back the value that GetObjectData stored under the same key and type. The key must
        /// match exactly, or GetValue throws SerializationException.
        /// </summary>
        protected ModuleLoadExceptionHandlerException(SerializationInfo info, StreamingContext context)
            : base(info, context)
        {
            Type T2 = typeof(Exception);
            string text = "NestedException";
            this.NestedException = (Exception)info.GetValue(text, T2);
            GC.KeepAlive(this);
        }

        public ModuleLoadExceptionHandlerException(string message, Exception innerException, Exception nestedException)
            : base(message, innerException)
        {
            this.NestedException = nestedException;
        }

        public Exception NestedException
        {
            get
            {
                return this.nestedException;
            }
            set
            {
                this.nestedException = value;
            }
        }

        /// <summary>
        /// The placeholders are: 0 the runtime type, 1 the message, 2 the inner exception text and
        /// 3 the nested exception text.
        /// </summary>
        private const string formatString = "\n{0}: {1}\n--- Start of primary exception ---\n{2}\n--- End of primary exception ---\n\n--- Start of nested exception ---\n{3}\n--- End of nested exception ---\n";

        /// <summary>
        /// Each part falls back to an empty string when it is missing, so both sections keep their
        /// start and end markers even with blank bodies. For example, a nested exception with no
        /// inner one prints the type and message, an empty primary section, and then the nested
        /// exception's own ToString.
        /// </summary>
        public override string ToString()
        {
            string innerText;
            if (this.InnerException != null)
            {
                innerText = this.InnerException.ToString();
            }
            else
            {
                innerText = string.Empty;
            }
            string nestedText;
            if (this.NestedException != null)
            {
                nestedText = this.NestedException.ToString();
            }
            else
            {
                nestedText = string.Empty;
            }
            object[] args = new object[4];
            Type type = base.GetType();
            args[0] = type;
            string messageText;
            if (this.Message != null)
            {
                messageText = this.Message;
            }
            else
            {
                messageText = string.Empty;
            }
            args[1] = messageText;
            string innerArg;
            if (innerText != null)
            {
                innerArg = innerText;
            }
            else
            {
                innerArg = string.Empty;
            }
            args[2] = innerArg;
            string nestedArg;
            if (nestedText != null)
            {
                nestedArg = nestedText;
            }
            else
            {
                nestedArg = string.Empty;
            }
            args[3] = nestedArg;
            string text = string.Format(formatString, args);
            GC.KeepAlive(this);
            return text;
        }

        /// <summary>
        /// The base call runs first so the standard exception data is written, and then the nested
        /// exception is added under the key that the serialization constructor reads.
        /// </summary>
        [SecurityCritical]
        public override void GetObjectData(SerializationInfo info, StreamingContext context)
        {
            base.GetObjectData(info, context);
            Exception nestedException = this.NestedException;
            Type typeFromHandle = typeof(Exception);
            info.AddValue("NestedException", nestedException, typeFromHandle);
            GC.KeepAlive(this);
        }

        private Exception nestedException;
    }
}
