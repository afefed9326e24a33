/*
 * Matches a group name to the factory defaults name, ignoring surrounding whitespace and case.
 */
using System;

namespace Core.Helpers
{
	public static class CommonStringsHelper
	{
		public static bool IsFactoryDefaults(string groupName)
		{
			return groupName.Trim().Equals(CommonStrings.factoryDefaultsGroupName, StringComparison.OrdinalIgnoreCase);
		}
	}
}
