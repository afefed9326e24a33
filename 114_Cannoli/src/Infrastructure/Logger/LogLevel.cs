/*
 * The old log severity scale, from Trace at 0 up to Off at 6.
 */
using System;
using JetBrains.Annotations;

namespace Cannoli.Infrastructure.Logger
{
	[Obsolete("Use v5 logLevel")]
	[PublicAPI]
	public enum LogLevel
	{
		Trace = 0,
		Debug,
		Info,
		Warn,
		Error,
		Fatal,
		Off
	}
}
