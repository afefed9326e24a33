/*
 * Picks a WPF data template for a FeatureType item by looking up a resource whose key is the enum
 * member's name, searched from the container element upward.
 */
using System.Windows.Controls;
using System.Windows;
using SizeCommandViewControl.ViewModels;

namespace SizeCommandViewControl.Converters
{
    class FeatureTypeIconTemplateSelector : DataTemplateSelector
    {
        public override DataTemplate SelectTemplate(object item, DependencyObject container)
        {
            FrameworkElement element = container as FrameworkElement;

            if (element != null && item != null && item is FeatureType)
            {
                string templateName = item.ToString();

                // For F_CIRCLE the key is the string "F_CIRCLE"; FindResource throws if no
                // resource has that key.
                return element.FindResource(templateName) as DataTemplate;
            }

            // Containers that are not FrameworkElements, and items that are not FeatureType, get
            // no template.
            return null;
        }
    }
}
