/*
 * One-way converter from FolderExplorerFolderType to bool. AdapterFolder maps to true and
 * CustomFolder to false. Null, other enum types and any unlisted values give null. ConvertBack
 * throws, so only one-way bindings work.
 */
using Adapter.Service.FolderExplorer.Models;
using System;
using System.Globalization;
using System.Windows.Data;

namespace Adapter.Service.FolderExplorer.Views.FolderExplorerOptionsView.Converters
{
	public class EnumToBooleanConverter : IValueConverter
	{
		public object Convert(object i_Value, Type i_TargetType, object i_Parameter, CultureInfo i_Culture)
		{
			if (i_Value == null)
			{
				return null;
			}

			// Both pattern checks must pass; an enum of another type falls through to null.
			if (i_Value is Enum val && val is FolderExplorerFolderType enumVal)
			{
				switch (enumVal)
				{
					case FolderExplorerFolderType.AdapterFolder:
						return true;
					case FolderExplorerFolderType.CustomFolder:
						return false;
				}
			}

			return null;
		}

		public object ConvertBack(object i_Value, Type i_TargetType, object i_Parameter, CultureInfo i_Culture)
		{
			throw new NotSupportedException();
		}
	}
}
