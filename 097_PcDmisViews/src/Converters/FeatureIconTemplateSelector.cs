using System.Windows;
using System.Windows.Controls;

namespace PcDmisViews.Converters
{
    /// <summary>
    /// Chooses a DataTemplate whose resource key is the FeatureTypeEnum item's name, searched from
    /// the container, and returns null otherwise.
    /// </summary>
    public class FeatureIconTemplateSelector : DataTemplateSelector
    {
        public override DataTemplate SelectTemplate(object item, DependencyObject container)
        {
            if (container is FrameworkElement element && item != null)
            {
                string imageTypeStr = 
                    ((EnumTypes.FeatureTypeEnum)item).ToString();
                // This check avoids the exception FindResource throws for a missing key.
                if (element.TryFindResource(imageTypeStr) != null)
                {
                    return element.FindResource(imageTypeStr) as DataTemplate;
                }
            }
            return null;
        }
    }
}
