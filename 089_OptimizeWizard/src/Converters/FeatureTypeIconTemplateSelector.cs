/*
 * Picks an icon template for a Feature.FeatureTypeEnum value by looking up a resource whose key is
 * the enum member's name as text, searched from the container upward.
 */
using OptimizeWizard.Core;
using System.Windows;
using System.Windows.Controls;

namespace Converters
{
    internal class FeatureTypeIconTemplateSelector : DataTemplateSelector
    {
        public override DataTemplate SelectTemplate(object item, DependencyObject container)
        {
            FrameworkElement element = container as FrameworkElement;
            if (element != null && item != null && item is Feature.FeatureTypeEnum)
            {
                string iconType = item.ToString();
                // FindResource throws if no resource has that key, and a resource of another type
                // gives null.
                return element.FindResource(iconType) as DataTemplate;
            }

            return null;
        }
    }
}
