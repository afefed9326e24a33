/*
 * Resolves a SizeSymbolType to the resource keyed "Size_" plus the member name, for example member
 * Foo to "Size_Foo". Any other item falls back to "Size_R", and a container that is not a
 * FrameworkElement yields null.
 */
using DimensionSharedViews.Models;
using System.Windows;
using System.Windows.Controls;

namespace DimensionSharedViews.Converters
{
    public class SizeIconTemplateSelector : DataTemplateSelector
    {
        public override DataTemplate SelectTemplate(object i_Item, DependencyObject i_Container)
        {
            FrameworkElement element = i_Container as FrameworkElement;

            if (element != null && i_Item != null && i_Item is SizeSymbolType)
            {
                string symbolTypeString = i_Item.ToString();
                return element.FindResource("Size_" + symbolTypeString) as DataTemplate;
            }

            return element?.FindResource("Size_R") as DataTemplate;
        }
    }
}
