using System;
using System.Collections.Generic;

namespace Core
{
	public static class ExtensionMethods
	{
		/// <summary>
		/// Performs Action on each element in Enumerable
		/// </summary>
		/// <typeparam name="T">Type of Enumerable</typeparam>
		/// <param name="i_Source">IEnumerable</param>
		/// <param name="i_Action">Action to perform</param>
		public static void ForEach<T>(this IEnumerable<T> i_Source, Action<T> i_Action)
		{
			// A null source is treated as empty, but a null action throws on the first element.
			if (i_Source == null) return;

			foreach (var val in i_Source)
			{
				i_Action(val);
			}
		}
	}
}
