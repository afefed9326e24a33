/*
 * Returns each declared value of enum T as a typed sequence.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace Core
{
	public static class EnumUtil
	{
		public static IEnumerable<T> GetValues<T>()
		{
			return Enum.GetValues(typeof (T)).Cast<T>();
		}
	}
}
