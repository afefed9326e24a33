/*
 * Carries two failures from a module load: the primary one as InnerException and a later one as
 * NestedException. The nested exception is serialized under the key "NestedException", and
 * ToString prints both failures between labelled start and end markers.
 */
using System;
using System.Runtime;
using System.Runtime.CompilerServices;
using System.Runtime.Serialization;
using System.Security;

namespace CrtImplementationDetails
{
	[Serializable]
	internal class ModuleLoadExceptionHandlerException : ModuleLoadException
	{
		protected ModuleLoadExceptionHandlerException(SerializationInfo info, StreamingContext context) : base(info, context)
		{
			// Reads back the value GetObjectData stored under the same key; renaming the key on
			// only one side would lose the nested exception.
			this.NestedException = (Exception)info.GetValue("NestedException", typeof(Exception));
			GC.KeepAlive(this);
		}

		public ModuleLoadExceptionHandlerException(string message, Exception innerException, Exception nestedException) : base(message, innerException)
		{
			this.NestedException = nestedException;
		}

		public Exception NestedException
		{
			get
			{
				return this._NestedException;
			}
			set
			{
				this._NestedException = value;
			}
		}

		public override string ToString()
		{
			// A missing inner or nested exception prints as an empty section rather than the word
			// null, so all four format fields are always filled.
			string inner = (this.InnerException != null) ? this.InnerException.ToString() : string.Empty;
			string nested = (this.NestedException != null) ? this.NestedException.ToString() : string.Empty;
			object[] args = new object[]
			{
				base.GetType(),
				this.Message ?? string.Empty,
				inner ?? string.Empty,
				nested ?? string.Empty
			};
			string result = string.Format(formatString, args);
			GC.KeepAlive(this);
			return result;
		}

		[SecurityCritical]
		public override void GetObjectData(SerializationInfo info, StreamingContext context)
		{
			base.GetObjectData(info, context);
			info.AddValue("NestedException", this.NestedException, typeof(Exception));
			GC.KeepAlive(this);
		}

		private const string formatString = "\n{0}: {1}\n--- Start of primary exception ---\n{2}\n--- End of primary exception ---\n\n--- Start of nested exception ---\n{3}\n--- End of nested exception ---\n";

		private Exception _NestedException;
	}
}
