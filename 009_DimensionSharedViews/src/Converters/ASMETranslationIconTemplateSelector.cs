/*
 * Four WPF template selectors that map a value's ToString text to a DataTemplate found in the
 * container's resource scope. The ASME variants look up the template keyed by the value's own
 * name. The Display variants first send "None" to a hint template. The ISO variants map only
 * specific names. Every selector ends with the resource keyed "None" when nothing else matched.
 */
using System.Resources;
using System.Windows;
using System.Windows.Controls;

namespace DimensionSharedViews.Converters
{
    public class ASMETranslationIconTemplateSelector : DataTemplateSelector
    {
        public override DataTemplate SelectTemplate(object item, DependencyObject container)
        {
            var currentFrameWorkElement = container as FrameworkElement;
            if (currentFrameWorkElement != null && item != null)
            {
                // TryFindResource returns null on a missing key, unlike FindResource. An enum
                // value such as X therefore looks up a template keyed "X" and falls through
                // quietly if there is none.
                var obj = currentFrameWorkElement.TryFindResource(item.ToString());
                if (obj != null)
                {
                    // If the found resource is not a DataTemplate, the as cast makes this return
                    // null instead of reaching the "None" fallback.
                    return obj as DataTemplate;
                }
            }
            // With a null container the ?. yields null. Otherwise FindResource throws
            // ResourceReferenceKeyNotFoundException if no "None" resource exists.
            return currentFrameWorkElement?.FindResource("None") as DataTemplate;
        }
    }

    public class ASMETranslationDisplayIconTemplateSelector : DataTemplateSelector
    {
        public override DataTemplate SelectTemplate(object item, DependencyObject container)
        {
            var currentFrameWorkElement = container as FrameworkElement;
            if (currentFrameWorkElement != null && item != null)
            {
                // The "None" value is shown as the TranslationHint template. If that key is
                // missing, the lookup continues below with the key "None" itself.
                if (item.ToString().Equals("None"))
                {
                    var obj = currentFrameWorkElement.TryFindResource("TranslationHint");
                    if (obj != null)
                    {
                        return obj as DataTemplate;
                    }
                }

                var findResource = currentFrameWorkElement.TryFindResource(item.ToString());
                if (findResource != null)
                {
                    return findResource as DataTemplate;
                }
            }
            return currentFrameWorkElement?.FindResource("None") as DataTemplate;

        }

    }

    public class ISOTranslationIconTemplateSelector : DataTemplateSelector
    {
        public override DataTemplate SelectTemplate(object item, DependencyObject container)
        {
            var currentFrameWorkElement = container as FrameworkElement;
            if (currentFrameWorkElement != null && item != null)
            {
                // Any value other than "None" maps to the "None" template. For example,
                // "Translation" yields the "None" template, while "None" yields ISODistanceFixed.
                var isoValue = item.ToString().Equals("None")
                    ? currentFrameWorkElement.TryFindResource("ISODistanceFixed")
                    : currentFrameWorkElement.TryFindResource("None");

                if (isoValue != null) return isoValue as DataTemplate;
            }
            return currentFrameWorkElement?.FindResource("None") as DataTemplate;
        }
    }

    public class ISOTranslationDisplayIconTemplateSelector : DataTemplateSelector
    {
        public override DataTemplate SelectTemplate(object item, DependencyObject container)
        {
            var currentFrameWorkElement = container as FrameworkElement;
            if (currentFrameWorkElement != null && item != null)
            {
                var strItem = item.ToString();
                // Only "None" and "Translation" have dedicated templates here. Every other string,
                // or a missing key, ends at the fallback.
                if (strItem.Equals("None"))
                {
                    var isoValue = currentFrameWorkElement.TryFindResource("ISODistanceFixed");
                    if (isoValue != null) return isoValue as DataTemplate;
                }
                else if (strItem.Equals("Translation"))
                {
                    var findResource = currentFrameWorkElement.TryFindResource("ISOTranslationHint");
                    if (findResource != null) return findResource as DataTemplate;
                }
            }
            return currentFrameWorkElement?.FindResource("None") as DataTemplate;
        }
    }
}
