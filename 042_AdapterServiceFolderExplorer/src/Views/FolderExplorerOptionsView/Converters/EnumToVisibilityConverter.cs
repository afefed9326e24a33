/*
 * One-way converter from FolderExplorerFolderType to Visibility. AdapterFolder collapses the
 * element and CustomFolder shows it, the opposite sense of the bool converter. Null, foreign enums
 * and unlisted values give null. ConvertBack throws.
 */
using Adapter.Service.FolderExplorer.Models;
using System;
using System.Globalization;
using System.Windows;
using System.Windows.Data;

namespace Adapter.Service.FolderExplorer.Views.FolderExplorerOptionsView.Converters
{
	public class EnumToVisibilityConverter : IValueConverter
	{
		public object Convert(object i_Value, Type i_TargetType, object i_Parameter, CultureInfo i_Culture)
		{
			if (i_Value == null)
			{
				return null;
			}

			// Any other enum type skips the switch and returns null.
			if (i_Value is Enum val && val is FolderExplorerFolderType enumVal)
			{
				switch (enumVal)
				{
					case FolderExplorerFolderType.AdapterFolder:
						return Visibility.Collapsed;
					case FolderExplorerFolderType.CustomFolder:
						return Visibility.Visible;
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
