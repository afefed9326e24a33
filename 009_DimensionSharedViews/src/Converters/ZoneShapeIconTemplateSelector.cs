/*
 * Resolves a ZoneSymbolViewItem to the resource keyed "ZoneShape_" plus its ZoneSymbolType name.
 * Any other item falls back to "ZoneShape_None", and a container that is not a FrameworkElement
 * yields null.
 */
using DimensionSharedViews.Models;
using System.Windows;
using System.Windows.Controls;

namespace DimensionSharedViews.Converters
{
    public class ZoneShapeIconTemplateSelector : DataTemplateSelector
    {
        public override DataTemplate SelectTemplate(object i_Item, DependencyObject i_Container)
        {
            FrameworkElement element = i_Container as FrameworkElement;

            if (element != null && i_Item != null && i_Item is ZoneSymbolViewItem)
            {
                ZoneSymbolViewItem zoneSymbolViewItem = (ZoneSymbolViewItem)i_Item;
                string symbolTypeEnum = zoneSymbolViewItem.ZoneSymbolType.ToString();
                // FindResource throws when the built key has no matching resource.
                return element.FindResource("ZoneShape_" + symbolTypeEnum) as DataTemplate;
            }

            return element?.FindResource("ZoneShape_None") as DataTemplate;
        }
    }
}
