/*
 * A DependencyObject whose single Data property, of any type and null by default, can be the
 * target of a WPF binding.
 */
using System.Windows;

namespace EnvironmentConfigurator.Views.Validation
{
	public class ValidationRuleParameter : DependencyObject
	{
		public static readonly DependencyProperty DataProperty =
			DependencyProperty.Register("Data", typeof(object), typeof(ValidationRuleParameter), new FrameworkPropertyMetadata(default));

		public object Data
		{
			get { return GetValue(DataProperty); }
			set { SetValue(DataProperty, value); }
		}
	}
}
