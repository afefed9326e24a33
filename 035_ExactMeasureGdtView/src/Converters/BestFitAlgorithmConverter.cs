/*
 * Maps a best-fit algorithm value to its wrapping filtering item in the main window model's list
 * for WPF binding, and back again, with BestFit as the fallback both ways.
 */
using DimensionSharedViews.Models;
using System;
using System.Globalization;
using System.Linq;
using System.Windows.Data;

namespace ExactMeasureGdtView.Converters
{
	public class BestFitAlgorithmConverter : IValueConverter
		{
		public object Convert (object value, Type targetType, object parameter, CultureInfo culture)
			{
			// Unmatched values yield the BestFit item, or null if the list has none.
			return ExactMeasureGdtViewService.Instance.MainWindowModel.BestFitAlgorithmTypes.FirstOrDefault (i_Item => i_Item.Object.Equals (value)) ?? ExactMeasureGdtViewService.Instance.MainWindowModel.BestFitAlgorithmTypes.FirstOrDefault (i_Item => i_Item.Object.Equals (BestFitAlgorithmType.BestFit));
			} // Convert

		public object ConvertBack (object value, Type targetType, object parameter, CultureInfo culture)
			{
			FilteringItem l_Item = value as FilteringItem;
			// Null or non-FilteringItem input gives BestFit.
			if (l_Item == null)
				return BestFitAlgorithmType.BestFit;
			return l_Item.Object;
			} // ConvertBack
		} // BestFitAlgorithmConverter
} // ExactMeasureGdtView.Converters
