/*
 * Picks a DataTemplate by the exact runtime type of a parameter-field item, mapping each known
 * type to a fixed resource key. The key is then looked up from the container element. Unknown
 * types, null items or missing resources give null.
 */
using static PcDmisViewModels.AutoInsertMovesOmplResultsViewModel;
using static PcDmisViewModels.MSESelectionModeLabelViewModel;
using static PcDmisViewModels.OCRWidgetViewModel;
using System.Windows;
using System.Windows.Controls;

namespace PcDmisViews.Converters
{
    public class ParameterTemplateSelector : DataTemplateSelector
    {
        public override DataTemplate SelectTemplate(object item, DependencyObject container)
        {
            if (container is FrameworkElement element && item != null)
            {
                string imageTypeStr = null;
                
                // The GetType() comparisons require an exact match, so a subclass of a listed type
                // selects no template.
                if (item.GetType() == typeof(MSEParameterField))
                {
                    imageTypeStr = "TextBoxTemplate";
                }
                else if (item.GetType() == typeof(ComboParameterField))
                {
                    imageTypeStr = "ComboTemplate";
                }
                else if (item.GetType() == typeof(UserDefinedParameterField))
                {
                    imageTypeStr = "UserDefinedHitsTemplate";
                }
                // These last two checks are separate ifs rather than else-ifs. Each compares
                // against a different type, so at most one key is set either way.
                if (item.GetType() == typeof(PcDmisViewModels.OCRWidgetViewModel.ParameterField))
                {
                    imageTypeStr = "CompositeOcrTemplate";
                }
                if (item.GetType() == typeof(PcDmisViewModels.AutoInsertMovesOmplResultsViewModel.ParameterField))
                {
                    imageTypeStr = "SafeMoveReportTemplate";
                }

                // Checking for null first keeps an unknown type from reaching the resource lookup.
                if (imageTypeStr != null && element.TryFindResource(imageTypeStr) != null)
                {
                    return element.FindResource(imageTypeStr) as DataTemplate;
                }
            }
            return null;
        }
    }
}
