using System;

namespace WELDETRO
{
	/// <summary>
	/// Thrown by every TorvoBex query. It carries only the message of the error it wraps.
	/// </summary>
	public class TorvoBexException : Exception
	{
		public TorvoBexException(string message) : base(message)
		{

		}
	}
}
