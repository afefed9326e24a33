/*
 * Picks the template for a BoundarySymbolType value in a display view. NONE maps to the
 * MaterialConditionHint template, and other values map to the "Boundary_" prefixed template.
 */
using System.Windows;
using System.Windows.Controls;

using DimensionSharedViews.Models;

namespace DimensionSharedViews.Converters
{
    /// <summary>
    /// Provides template selection for material conditions to do not display any symbols in FeatureDisplayView.
    /// </summary>
    internal class BoundaryDisplaySymbolIconTemplateSelector : DataTemplateSelector
    {
        public bool IsExactMeasure { get; set; }

        public override DataTemplate SelectTemplate(object item, DependencyObject container)
        {
            var currentFrameWorkElement = container as FrameworkElement;
            // A null or non-BoundarySymbolType item fails the is test and goes to the hint
            // fallback.
            if (currentFrameWorkElement != null && item is BoundarySymbolType)
            {
                // Both branches return the hint template for NONE, so IsExactMeasure does not
                // change the outcome.
                if (IsExactMeasure && item.Equals(BoundarySymbolType.NONE))
                {
                    return currentFrameWorkElement.FindResource("MaterialConditionHint") as DataTemplate;
                }
                if (!IsExactMeasure && item.Equals(BoundarySymbolType.NONE))
                {
                    return currentFrameWorkElement.FindResource("MaterialConditionHint") as DataTemplate;
                }
                var strItem = item.ToString();
                // For example, MMB resolves to the key "Boundary_MMB". FindResource throws if that
                // key is absent.
                return currentFrameWorkElement.FindResource("Boundary_" + strItem) as DataTemplate;
            }
            return currentFrameWorkElement?.FindResource("MaterialConditionHint") as DataTemplate;
        }
    }
}
