/*
 * Extends the module-load exception with a second, nested exception that occurred after the
 * primary one. It carries that nested exception through serialization and text output.
 * GetObjectData writes it under the key "NestedException", and the serialization constructor reads
 * it back under the same key, so the two names must stay equal. ToString prints the type and
 * message, then the primary (inner) exception and the nested exception in separate delimited
 * blocks, using empty text for any part that is null.
 */
using System;
using System.Globalization;
using System.Runtime.CompilerServices;
using System.Runtime.Serialization;
using System.Runtime.Versioning;
using System.Security;
using System.Security.Permissions;

namespace CrtImplementationDetails
{
    [Serializable]
    internal class ModuleLoadExceptionHandlerException : ModuleLoadException
    {
        // Fields
        private const string formatString =
            "\n{0}: {1}\n--- Start of primary exception ---\n{2}\n--- End of primary exception ---\n\n--- Start of nested exception ---\n{3}\n--- End of nested exception ---\n";

        private Exception nestedException;

        protected ModuleLoadExceptionHandlerException(SerializationInfo info, StreamingContext context)
            : base(info, context)
        {
            // GetValue throws when the key is absent, so only data written by GetObjectData below
            // can be read back.
            var value = info.GetValue("NestedException", typeof(Exception));
            NestedException = (Exception)value;
        }

        public ModuleLoadExceptionHandlerException(string message, Exception innerException, Exception nestedException)
            : base(message, innerException)
        {
            NestedException = nestedException;
        }

        // Properties
        public Exception NestedException
        {
            get { return nestedException; }
            set { nestedException = value; }
        }

        // Methods
        public override string ToString()
        {
            var str = InnerException == null ? string.Empty : InnerException.ToString();
            var str2 = NestedException == null ? string.Empty : NestedException.ToString();
            // For example, type X, message "m", a null inner exception and nested N give the line
            // "X: m", an empty primary block and N's text in the nested block.
            return string.Format(CultureInfo.CurrentCulture, formatString, GetType(),
                Message == null ? string.Empty : Message, str, str2);
        }

        [SecurityCritical]
        public override void GetObjectData(SerializationInfo info, StreamingContext context)
        {
            base.GetObjectData(info, context);
            // The value is declared as type Exception, so a null nested exception is written and
            // restored as null.
            info.AddValue("NestedException", NestedException, typeof(Exception));
        }
    }
}
