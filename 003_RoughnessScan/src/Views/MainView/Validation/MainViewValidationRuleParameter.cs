using System.Windows;

namespace RoughnessScan.Views.MainView.Validation
{
	/// <summary>
	/// Carries the view model into a validation rule through a binding, since a ValidationRule is
	/// not a DependencyObject and cannot bind by itself.
	/// </summary>
	public class MainViewValidationRuleParameter : DependencyObject
	{
		#region Data (object)

		public object Data
		{
			get { return GetValue(DataProperty); }
			set { SetValue(DataProperty, value); }
		}
		// Using a DependencyProperty as the backing store for Data. This enables animation, styling, binding, etc...
		public static readonly DependencyProperty DataProperty =
			DependencyProperty.Register("Data", typeof(object), typeof(MainViewValidationRuleParameter), new FrameworkPropertyMetadata());

		#endregion
	}
}
