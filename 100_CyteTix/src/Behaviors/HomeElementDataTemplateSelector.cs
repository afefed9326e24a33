/*
 * Picks a data template for a home element by its runtime interface, looking the template up by
 * resource key from the container element upward through its resources.
 */
using Honeycomb.Sdk.v1_2.Adapter.Home;
using Honeycomb.Sdk.v1_2.Adapter.Home.Start;
using System.Windows;
using System.Windows.Controls;

namespace CyteTix.Behaviors
{
    public class HomeElementDataTemplateSelector : DataTemplateSelector
	{
		public override DataTemplate SelectTemplate(object i_Item, DependencyObject i_Container)
		{
			FrameworkElement element = i_Container as FrameworkElement;

		    // The first matching case wins, so an item implementing both interfaces gets the start
		    // template; any other item, or a container that is not a FrameworkElement, yields null
		    // and the default template.
		    switch (i_Item)
					{
			            case IHomeElementStartContentHost contentHost:
                            return element?.FindResource("StartContentTemplate") as DataTemplate;
			            case IHomeElementContentCRUDableService crudableService:
                            return element?.FindResource("ServiceContentTemplate") as DataTemplate;
		            }

			return null;
		}
	}
}
