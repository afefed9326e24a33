/*
 * Picks the DataTemplate for a PerunitShapeType item using the resource key "PerunitShape_" plus
 * the enum's name, searched upward from the container. Any other item gets the "PerunitShape_None"
 * template.
 */
using System.Windows.Controls;
using System.Windows;
using System.Linq.Expressions;
using DimensionSharedViews.Models;
using PcDmisShared.Properties;

namespace DimensionSharedViews.Converters
{
    public class PerunitIconTemplateSelector : DataTemplateSelector
    {
        public override DataTemplate SelectTemplate(object item,
    DependencyObject container)
        {
            System.Windows.FrameworkElement element = container as System.Windows.FrameworkElement;

            if (element != null && item != null && item is PerunitShapeType)
            {
                string perunitShape = item.ToString();
                // FindResource throws when no resource has the key, so every enum member needs a
                // matching template. A resource that exists but is not a DataTemplate becomes
                // null.
                return element.FindResource("PerunitShape_" + perunitShape) as DataTemplate;
            }
            // With no FrameworkElement container, this returns null instead of looking anything
            // up.
            return element?.FindResource("PerunitShape_None") as DataTemplate;
        }
    }
}
