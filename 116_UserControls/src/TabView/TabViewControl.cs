/*
 * Hosts a tab control and forwards its selection changes. These go to OnEventSelectionChanged
 * subscribers and to the view model's change command, but only when the tab control itself raised
 * them. When the tab control loads, it also looks up the header panel from the template.
 */
using System.Windows;
using System.Windows.Controls;
using System.Windows.Controls.Primitives;
using System.Windows.Input;
using System.Xml.Serialization;

namespace UserControls.TabView
{
	public sealed partial class TabViewControl : BaseView.ViewControlBase
	{
		/// <summary>
		/// Null until the tab control has loaded, and null as well if the template has no part
		/// named headerPanel.
		/// </summary>
		public TabPanel tabPanel;
		public event SelectionChangedEventHandler OnEventSelectionChanged;

		public TabViewControl()
		{
			InitializeComponent();
		}

		public TabViewControl(HorizontalAlignment horizontalAlignment, Dock dock)
		{
			InitializeComponent();
			tabControl.HorizontalContentAlignment = horizontalAlignment;
			tabControl.TabStripPlacement = dock;
		}

		private void TabControl_SelectionChanged(object sender, SelectionChangedEventArgs e)
		{
			// SelectionChanged bubbles, so without this check a selector nested inside tab content
			// would be taken for a tab change.
			if (e.OriginalSource == tabControl)
			{
				OnEventSelectionChanged?.Invoke(this, e);
				(this.DataContext as TabViewControlViewModel).RelayCommand_CurrentTabItemChanged.Execute(e);
			}
			// The event is left unhandled so that it keeps routing to outer elements.
			e.Handled = false;
		}

		private void ContentControl_MouseLeftButtonUp(object sender, MouseButtonEventArgs e)
		{
			e.Handled = false;
		}

		private void tabControl_Loaded(object sender, RoutedEventArgs e)
		{
			ControlTemplate controlTemplate = tabControl.Template;
			tabPanel = controlTemplate.FindName("headerPanel", tabControl) as TabPanel;
		}
	}
}
