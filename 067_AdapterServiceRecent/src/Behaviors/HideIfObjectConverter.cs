namespace Adapter.Service.Recent.Behaviors
{
	using System;
	using System.Globalization;
	using System.Windows;
	using System.Windows.Data;

	#region Converters

	/// <summary>
	///   Hides if the value parameter is not null; otherwise, shows.
	/// </summary>
	public class HideIfObjectConverter : IValueConverter {
		#region Methods: Public

		/// <summary>Converts a value.</summary>
		/// <returns>A converted value. If the method returns null, the valid null value is used.</returns>
		/// <param name="value">The value produced by the binding source.</param>
		/// <param name="targetType">The type of the binding target property.</param>
		/// <param name="parameter">The converter parameter to use.</param>
		/// <param name="culture">The culture to use in the converter.</param>
		public object Convert(object value, Type targetType, object parameter, CultureInfo culture) {
			// Only null shows the element, and any object collapses it, even zero or false.
			// Collapsed rather than Hidden, so the element also gives up its layout space.
			return value != null ? Visibility.Collapsed : Visibility.Visible;
		}

		/// <summary>Converts a value.</summary>
		/// <returns>A converted value. If the method returns null, the valid null value is used.</returns>
		/// <param name="value">The value that is produced by the binding target.</param>
		/// <param name="targetType">The type to convert to.</param>
		/// <param name="parameter">The converter parameter to use.</param>
		/// <param name="culture">The culture to use in the converter.</param>
		public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture) {
			throw new NotImplementedException();
		}

		#endregion Methods: Public
	}

	#endregion Converters
}
