/*
 * Chooses an icon template for a feature-type enum value by using the value's name as a resource
 * key, searched from the container element upward.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using EnumTypes;

namespace ConfigServerBridge.Converters
{
    class FeatureTypeIconTemplateSelector : DataTemplateSelector
    {
        public override DataTemplate SelectTemplate(Object item, DependencyObject container)
        {
            FrameworkElement element = container as FrameworkElement;
            if (element != null && item != null)
            {
                if (item is FeatureTypeEnum)
                {
                    var itemStr = item.ToString();
                    // FindResource throws when no resource has that key, and a resource that is
                    // not a DataTemplate yields null.
                    return element.FindResource(itemStr) as DataTemplate;
                }
            }
                             
            return null;
        }
    }
}
