/*
 * Resolves a TangentSymbolType to the resource keyed by its member name. Non-enum items use the
 * key taken from None's name.
 */
using DimensionSharedViews.Models;
using System.Windows;
using System.Windows.Controls;

namespace DimensionSharedViews.Converters
{
    public class TangentIconTemplateSelector : DataTemplateSelector
    {
        public override DataTemplate SelectTemplate(object i_Item, DependencyObject i_Container)
        {
            FrameworkElement element = i_Container as FrameworkElement;

            if (element != null && i_Item is TangentSymbolType)
            {
                TangentSymbolType tangentSymbolType = (TangentSymbolType)i_Item;
                string symbolTypeString = tangentSymbolType.ToString();
                return element.FindResource(symbolTypeString) as DataTemplate;
            }

            // The null-conditional returns null when the container is not a FrameworkElement.
            return element?.FindResource(TangentSymbolType.None.ToString()) as DataTemplate;
        }
    }
}
