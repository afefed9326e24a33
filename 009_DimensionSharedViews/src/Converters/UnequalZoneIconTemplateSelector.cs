/*
 * Two selectors map an UnequalZoneSymbolType to the resource keyed by its bare member name,
 * without the ISO prefix. The icon selector sends None through the same name lookup, so None and
 * non-enum items both end on key "None". The display selector swaps in "UnequalZoneHint" for None
 * and for non-enum items.
 */
using DimensionSharedViews.Models;
using System.Windows;
using System.Windows.Controls;

namespace DimensionSharedViews.Converters
{
    public class UnequalZoneIconTemplateSelector : DataTemplateSelector
    {
        public override DataTemplate SelectTemplate(object i_Item, DependencyObject i_Container)
        {
            FrameworkElement element = i_Container as FrameworkElement;

            if (element != null && i_Item is UnequalZoneSymbolType)
            {
                UnequalZoneSymbolType unequalZoneSymbolType = (UnequalZoneSymbolType)i_Item;

                string symbolTypeString = unequalZoneSymbolType.ToString();
                // FindResource throws when no resource matches the member name.
                return element.FindResource(symbolTypeString) as DataTemplate;
            }

            // The fallback key is the literal "None".
            return element?.FindResource("None") as DataTemplate;
        }
    }

    /// <summary>
    /// Shows the hint template for None and the named icon for every other member.
    /// </summary>
    public class UnequalZoneDisplayTemplateSelector : DataTemplateSelector
    {
        public override DataTemplate SelectTemplate(object i_Item, DependencyObject i_Container)
        {
            FrameworkElement element = i_Container as FrameworkElement;

            if (element != null && i_Item is UnequalZoneSymbolType)
            {
                UnequalZoneSymbolType unequalZoneSymbolType = (UnequalZoneSymbolType)i_Item;

                switch (unequalZoneSymbolType)
                {
                    case UnequalZoneSymbolType.None:
                        // None gets the hint template instead of an icon.
                        return element.FindResource("UnequalZoneHint") as DataTemplate;

                    default:
                        {
                            string symbolTypeString = unequalZoneSymbolType.ToString();
                            return element.FindResource(symbolTypeString) as DataTemplate;
                        }
                }
            }

            // Non-enum items also get the hint; a container that is not a FrameworkElement yields
            // null.
            return element?.FindResource("UnequalZoneHint") as DataTemplate;
        }
    }
}
