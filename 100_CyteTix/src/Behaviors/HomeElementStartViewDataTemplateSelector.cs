/*
 * Picks a start-view data template for an item by its runtime interface, looking the template up
 * by resource key through the container element's resources.
 */
using System.Windows;
using System.Windows.Controls;
using Honeycomb.Sdk.v1_2.Adapter.Home.Start;

namespace CyteTix.Behaviors
{
    public class HomeElementStartViewDataTemplateSelector : DataTemplateSelector
	{
		public override DataTemplate SelectTemplate(object i_Item, DependencyObject i_Container)
		{
			FrameworkElement element = i_Container as FrameworkElement;

		    // Cases are tried in order, so an item implementing both interfaces gets
		    // StartContentView; unmatched items or a non-FrameworkElement container return null.
		    switch (i_Item)
					{
			            case IHomeElementStartContentView content:
                            return element?.FindResource("StartContentView") as DataTemplate;
			            case IHomeElementStartContentCRUDableService crudableService:
                            return element?.FindResource("StartContentCRUDableServiceView") as DataTemplate;
		            }

			return null;
		}
	}
}
