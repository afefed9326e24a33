/*
 * Maps a boolean binding value to an image Stretch mode: true gives UniformToFill, which fills the
 * area and crops, and false gives Uniform.
 */
namespace Adapter.Service.Recent.Converters
{
	using System;
	using System.Globalization;
	using System.Windows.Data;
	using System.Windows.Media;

	public class ImageCropConverter : IValueConverter {
		public object Convert(object i_Value, Type i_TargetType, object i_Parameter, CultureInfo i_Culture) {
			// The value must be a boxed bool; null or any other type makes the cast throw.
			return (bool)i_Value ? Stretch.UniformToFill : Stretch.Uniform;
		}

		public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture) {
			throw new NotImplementedException();
		}
	}
}
