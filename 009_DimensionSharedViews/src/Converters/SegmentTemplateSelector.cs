using DimensionSharedViews.Models;
using System.Windows;
using System.Windows.Controls;

namespace DimensionSharedViews.Converters
{
    /// <summary>
	/// TemplateSelector for segments.
	/// </summary>
	public class SegmentTemplateSelector : DataTemplateSelector
    {
        /// <summary>
        /// Gets/Sets per-unit segments template.
        /// </summary>
        public DataTemplate PerUnitSegmentsTemplate { get; set; }

        /// <summary>
        /// Gets/Sets <see cref="SegmentType.Composite"/> template.
        /// </summary>
        public DataTemplate TolerancedSegmentsTemplate { get; set; }

        /// <summary>
        /// Overridden Method: Select template according to the item type of the item.
        /// </summary>
        /// <param name="i_Item">item</param>
        /// <param name="i_Container">Dependency Object</param>
        /// <returns>the template to be applied for an item</returns>
        public override DataTemplate SelectTemplate(object i_Item, DependencyObject i_Container)
        {
            // Items of any other type get no template, and WPF then falls back to its default
            // display.
            SegmentViewModel segmentViewModel = i_Item as SegmentViewModel;
            if (segmentViewModel == null)
            {
                return null;
            }

            // Only Composite and Perunit have templates; every other SegmentType returns null, so
            // a new segment type needs a template property and a branch here.
            if (segmentViewModel.SegmentType == SegmentType.Composite)
            {
                return TolerancedSegmentsTemplate;
            }

            if (segmentViewModel.SegmentType == SegmentType.Perunit)
            {
                return PerUnitSegmentsTemplate;
            }

            return null;
        }
    }
}
