/*
 * Shows a TangentSymbolType as the resource keyed by its member name. None and non-enum items get
 * the "TZoneHint" template.
 */
using DimensionSharedViews.Models;
using System.Windows;
using System.Windows.Controls;

namespace DimensionSharedViews.Converters
{
    public class TangentDisplayTemplateSelector : DataTemplateSelector
    {
        public override DataTemplate SelectTemplate(object i_Item, DependencyObject i_Container)
        {
            FrameworkElement element = i_Container as FrameworkElement;

            if (element != null && i_Item is TangentSymbolType)
            {
                TangentSymbolType tangentSymbolType = (TangentSymbolType)i_Item;

                if (tangentSymbolType == TangentSymbolType.None)
                {
                    return element?.FindResource("TZoneHint") as DataTemplate;
                }

                string symbolTypeString = tangentSymbolType.ToString();
                // FindResource throws if no resource carries the member's name.
                return element.FindResource(symbolTypeString) as DataTemplate;
            }

            // A container that is not a FrameworkElement yields null here.
            return element?.FindResource("TZoneHint") as DataTemplate;
        }
    }
}
