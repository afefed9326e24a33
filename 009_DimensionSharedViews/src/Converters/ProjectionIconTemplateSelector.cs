/*
 * Maps a ProjectionSymbolType to a DataTemplate resource keyed by the member name, found with
 * FindResource on the container. The icon selector falls back to None's name for non-enum items.
 * The display selector shows "ProjectionZoneHint" both for None and as its fallback.
 */
using DimensionSharedViews.Models;
using System.Windows;
using System.Windows.Controls;

namespace DimensionSharedViews.Converters
{
    public class ProjectionIconTemplateSelector : DataTemplateSelector
    {
        public override DataTemplate SelectTemplate(object i_Item, DependencyObject i_Container)
        {
            FrameworkElement element = i_Container as FrameworkElement;

            if (element != null && i_Item is ProjectionSymbolType)
            {
                ProjectionSymbolType projectionSymbolType = (ProjectionSymbolType)i_Item;
                string symbolTypeString = projectionSymbolType.ToString();
                return element.FindResource(symbolTypeString) as DataTemplate;
            }

            // The fallback key is built from the None member's name, so it stays in step if that
            // member is renamed.
            return element?.FindResource(ProjectionSymbolType.None.ToString()) as DataTemplate;
        }
    }

    public class ProjectionDisplayTemplateSelector : DataTemplateSelector
    {
        public override DataTemplate SelectTemplate(object i_Item, DependencyObject i_Container)
        {
            FrameworkElement element = i_Container as FrameworkElement;

            if (element != null && i_Item is ProjectionSymbolType)
            {
                ProjectionSymbolType projectionSymbolType = (ProjectionSymbolType)i_Item;

                // None is shown as the hint template rather than the icon keyed "None".
                if (projectionSymbolType == ProjectionSymbolType.None)
                {
                    return element?.FindResource("ProjectionZoneHint") as DataTemplate;
                }

                string symbolTypeString = projectionSymbolType.ToString();
                return element.FindResource(symbolTypeString) as DataTemplate;
            }

            // Non-enum items also get the hint; a container that is not a FrameworkElement yields
            // null.
            return element?.FindResource("ProjectionZoneHint") as DataTemplate;
        }
    }
}
