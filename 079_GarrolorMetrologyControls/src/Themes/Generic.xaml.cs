using System.Windows;
using System.Windows.Media;

namespace Garrolor.Metrology.Controls.Themes
{
    /// <summary>
    /// The controls' default templates. The feature list's buttons and check boxes hand their events on to the
    /// FeatureControl that holds them. The dictionary is loaded by its URI (the theme, FeatureControl,
    /// PalletLayoutControl), which creates this class and connects the handlers; it has no constructor of its own, so
    /// its markup loads once.
    /// </summary>
    public partial class Generic : ResourceDictionary
    {
        private static FeatureControl Owner(object i_Sender)
        {
            DependencyObject element = i_Sender as DependencyObject;
            while (element != null && !(element is FeatureControl))
            {
                element = VisualTreeHelper.GetParent(element) ?? (element as FrameworkElement)?.TemplatedParent;
            }

            return element as FeatureControl;
        }

        private void SelectItem(object i_Sender, RoutedEventArgs i_E) => Owner(i_Sender)?.SelectItem(i_Sender, i_E);

        private void RemoveFromSelectedItem(object i_Sender, RoutedEventArgs i_E) => Owner(i_Sender)?.RemoveFromSelectedItem(i_Sender, i_E);

        private void MoveSelectedItemUp(object i_Sender, RoutedEventArgs i_E) => Owner(i_Sender)?.MoveSelectedItemUp(i_Sender, i_E);

        private void MoveSelectedItemDown(object i_Sender, RoutedEventArgs i_E) => Owner(i_Sender)?.MoveSelectedItemDown(i_Sender, i_E);

        private void ReorderSelectedItems(object i_Sender, RoutedEventArgs i_E) => Owner(i_Sender)?.ReorderSelectedItems?.Execute(null);

        private void ToggleMultiSelection(object i_Sender, RoutedEventArgs i_E) => Owner(i_Sender)?.ToggleMultiSelection(i_Sender, i_E);

        private void ApplyFilter(object i_Sender, RoutedEventArgs i_E) => Owner(i_Sender)?.ApplyFilter();

        private void ClearFilter(object i_Sender, RoutedEventArgs i_E) => Owner(i_Sender)?.ClearFilter();

        private void SortDefault(object i_Sender, RoutedEventArgs i_E) => Owner(i_Sender)?.SortDefault();

        private void SortNameAscending(object i_Sender, RoutedEventArgs i_E) => Owner(i_Sender)?.SortNameAscending();

        private void SortNameDescending(object i_Sender, RoutedEventArgs i_E) => Owner(i_Sender)?.SortNameDescending();
    }
}
