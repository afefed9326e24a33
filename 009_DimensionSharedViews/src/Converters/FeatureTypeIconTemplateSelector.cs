/*
 * Picks the DataTemplate whose resource key equals a FeatureControl.IconEnum name, falling back to
 * the Undefined template when that key is missing.
 */
using System.Resources;
using System.Windows;
using System.Windows.Controls;
using Garrolor.Metrology.Controls;

namespace DimensionSharedViews.Converters
{
    public class FeatureTypeIconTemplateSelector : DataTemplateSelector
    {
        public override DataTemplate SelectTemplate(object i_Item, DependencyObject i_Container)
        {
            var currentFrameWorkElement = i_Container as FrameworkElement;
            // Non-IconEnum items return null, which lets WPF use its default template handling.
            if (currentFrameWorkElement == null || i_Item == null || !(i_Item is FeatureControl.IconEnum)) return null;
            string itemStr = i_Item.ToString();
            DataTemplate dataTemplate = null;

            try
            {
                dataTemplate = currentFrameWorkElement.FindResource(itemStr) as DataTemplate;
            }
            catch (ResourceReferenceKeyNotFoundException)
            {
                // This fallback is itself unguarded, so a missing Undefined resource throws out of
                // SelectTemplate.
                dataTemplate = currentFrameWorkElement.FindResource(FeatureControl.IconEnum.Undefined.ToString()) as DataTemplate;
            }

            return dataTemplate;

        }
    }
}
