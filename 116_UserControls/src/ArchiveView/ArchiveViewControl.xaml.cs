/*
 * Code-behind for the archive view. UI events from toggle buttons, the text box and the combo
 * boxes go straight to the ArchiveViewControlViewModel held in DataContext. The view model can
 * also push a filter string into a converter kept in the comboBoxInfos resources.
 */
using System.Windows;
using System.Windows.Controls;
using System.Windows.Threading;
using UserControls.BaseView;
using UserControls.DataIf;

namespace UserControls.ArchiveView
{
    public sealed partial class ArchiveViewControl : ViewControlBase
    {
        public ArchiveViewControl() => InitializeComponent();

        /// <summary>
        /// Must be called with the view model before CustomFiltering runs, or the converter never
        /// receives its filter.
        /// </summary>
        public void RegisterArchiveViewControlModel(ArchiveViewControlViewModel avcvm) => avcvm.OnInitComboBoxInfos += ArchiveViewControl_OnInitComboBoxInfos;

        private void ArchiveViewControl_OnInitComboBoxInfos(object sender, string e)
        {
            // Only the first ComboBoxDisableConverter found among the resources gets the new
            // filter, because the break ends the scan.
            foreach (var value in comboBoxInfos.Resources.Values)
            {
                if (value is ComboBoxDisableConverter conv)
                {
                    conv.Filter = e;
                    break;
                }
            }
        }

        /// <summary>
        /// These handlers cast DataContext with as, so a DataContext of any other type ends in a
        /// NullReferenceException.
        /// </summary>
        private void ToggleButton_Checked_DisplayGraph(object sender, RoutedEventArgs e) => (DataContext as ArchiveViewControlViewModel).DisplayGraph();

        private void ToggleButton_Checked_CustomFiltering(object sender, RoutedEventArgs e) => (DataContext as ArchiveViewControlViewModel).CustomFiltering();

        private void TextBox_TextChanged_InfoEdited(object sender, TextChangedEventArgs e) => (DataContext as ArchiveViewControlViewModel).InfoEdited();

        private void ComboBox_SelectionChanged_Selected(object sender, SelectionChangedEventArgs e) => (DataContext as ArchiveViewControlViewModel).Selected();

        private void ComboBox_SelectionChanged_SelectedInfo(object sender, SelectionChangedEventArgs e) => (DataContext as ArchiveViewControlViewModel).SelectedInfo();
    }
}
