/*
 * Chooses a DataTemplate whose resource key is the DimensionTypeEnum item's name, searched from
 * the container, and returns null otherwise.
 */
using System.Windows;
using System.Windows.Controls;

namespace PcDmisViews.Converters
{
    public class DimensionIconTemplateSelector : DataTemplateSelector
    {
        public override DataTemplate SelectTemplate(object item, DependencyObject container)
        {
            if (container is FrameworkElement element && item != null)
            {
                string imageTypeStr = 
                    ((EnumTypes.DimensionTypeEnum)item).ToString();
                // TryFindResource is checked first because FindResource throws when the key is
                // missing.
                if (element.TryFindResource(imageTypeStr) != null)
                {
                    return element.FindResource(imageTypeStr) as DataTemplate;
                }
            }
            return null;
        }
    }
}
