/*
 * Picks a data template for an icon enum value by finding a resource keyed by the value's ToString
 * text, searched from the container element; a null item, a non-icon item or a non-element
 * container gives null.
 */
using static Garrolor.Metrology.Controls.FeatureControl;
using System.Windows;
using System.Windows.Controls;

namespace GeometricToleranceView.Converters
{
    class FeatureTypeIconTemplateSelector : DataTemplateSelector
    {
        public override DataTemplate SelectTemplate(object i_Item, DependencyObject i_Container)
        {
            FrameworkElement itemsControl = i_Container as FrameworkElement;

            if (itemsControl == null || i_Item == null || !(i_Item is IconEnum))
                return null;

            string templateName = i_Item.ToString();

            return itemsControl.FindResource(templateName) as DataTemplate;
        }
    }
}
