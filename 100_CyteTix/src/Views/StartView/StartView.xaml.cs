using System;
using System.Windows.Controls;
using Cannoli.v5_0.Base.Views;
using ViewBase = Cannoli.v5_0.Base.Views.ViewBase;

namespace CyteTix.Views.StartView
{
	/// <summary>
	/// Interaction logic for StartView.xaml
	/// </summary>
	public partial class StartView : ViewBase
	{
		/// <summary>
		/// Initializes a new instance of the <see cref="StartView" /> class.
		/// </summary>
		public StartView()
		{
			InitializeComponent();
		}

		/// <summary>
		/// Get the type of the i view model.
		/// </summary>
		/// <returns></returns>
		public override Type GetIViewModelType()
		{
			// The base view uses this type to choose its view model, so it must match the class
			// the bindings in the XAML expect.
			return typeof( StartViewModel );
		}
	}
}
