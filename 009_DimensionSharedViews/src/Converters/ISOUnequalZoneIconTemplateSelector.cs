/*
 * Two selectors map an UnequalZoneSymbolType to a DataTemplate resource found from the container
 * with FindResource, which throws when the key does not resolve. The icon selector uses "ISO" plus
 * the member name, so a member Foo maps to "ISOFoo", while None and non-enum items use "None". The
 * display selector uses the same ISO keys but maps None and non-enum items to "UnequalZoneHint".
 */
using DimensionSharedViews.Models;
using System.Windows;
using System.Windows.Controls;

namespace DimensionSharedViews.Converters
{
    public class ISOUnequalZoneIconTemplateSelector : DataTemplateSelector
    {
        public override DataTemplate SelectTemplate(object i_Item, DependencyObject i_Container)
        {
            FrameworkElement element = i_Container as FrameworkElement;

            if (element != null && i_Item is UnequalZoneSymbolType)
            {
                UnequalZoneSymbolType unequalZoneSymbolType = (UnequalZoneSymbolType)i_Item;

                // None is excluded from the prefixed lookup and drops to the shared "None" template
                // below.
                if (unequalZoneSymbolType != UnequalZoneSymbolType.None)
                {
                    string symbolTypeString = "ISO" + unequalZoneSymbolType.ToString();
                    return element.FindResource(symbolTypeString) as DataTemplate;
                }
            }

            // Reached for None or non-enum items; a container that is not a FrameworkElement
            // yields null through the null-conditional.
            return element?.FindResource("None") as DataTemplate;
        }
    }

    /// <summary>
    /// ISO display variant; None shows the same hint as the non-ISO selector.
    /// </summary>
    public class ISOUnequalZoneDisplayTemplateSelector : DataTemplateSelector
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
                        // None shows a hint instead of an ISO-prefixed icon.
                        return element.FindResource("UnequalZoneHint") as DataTemplate;

                    default:
                        string symbolTypeString = "ISO" + unequalZoneSymbolType.ToString();
                        return element.FindResource(symbolTypeString) as DataTemplate;
                }
            }

            // Non-enum items fall back to the hint; a non-FrameworkElement container gives null.
            return element?.FindResource("UnequalZoneHint") as DataTemplate;
        }
    }
}
