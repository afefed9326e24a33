using ExactMeasureGdtView.Views;
using ExactMeasureGdtView.Models;
using System.Windows;
using System.Windows.Controls;
using DimensionSharedViews.Models;
using Microsoft.Win32;


namespace ExactMeasureGdtView.Views
{
	/// <summary>
	/// Interaction logic for PlanarZoneDirectionWindow.xaml
	/// </summary>
	public partial class PlanarZoneDirectionWindow : Window
	{
		/// <summary>
		/// Constructor for the Planar Zone Direction window.
		/// </summary>
		public PlanarZoneDirectionWindow (PlanarZoneDirectionViewModel i_PlanarZoneDirectionViewModel)
		{
			// Set before InitializeComponent so bindings in the XAML resolve against the view
			// model as soon as they are created, instead of binding to a null context first.
			DataContext = i_PlanarZoneDirectionViewModel;
			InitializeComponent ();
		}
	}
}
