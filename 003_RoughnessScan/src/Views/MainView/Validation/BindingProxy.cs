/*
 * Wraps any object in a Freezable, which WPF lets inherit a data context, so bindings outside the
 * visual tree can reach Data.
 */
using System.Windows;

namespace RoughnessScan.Views.MainView.Validation
{
	public class BindingProxy : Freezable
	{
		/// <summary>
		/// Freezable requires this factory for making clones.
		/// </summary>
		protected override Freezable CreateInstanceCore()
		{
			return new BindingProxy();
		}

		#region Data

		public object Data
		{
			get { return this.GetValue(DataProperty); }
			set { this.SetValue(DataProperty, value); }
		}

		public static readonly DependencyProperty DataProperty =
			DependencyProperty.Register("Data", typeof(object), typeof(BindingProxy), new UIPropertyMetadata(null));

		#endregion // Data
	}
}
