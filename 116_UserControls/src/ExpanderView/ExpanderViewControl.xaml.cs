/*
 * Turns list and expander UI events into commands on the view model, which records the current
 * expander item and the current content entry. A selection change reports the first added item.
 * Loading a list, expanding an expander or collapsing one reports the first item of the list. This
 * gives a current item before the user picks anything. Item events go to
 * RelayCommand_CurrentExpanderItemChanged and content events go to
 * RelayCommand_CurrentExpanderItemContentChanged. Every handler expects the DataContext to be an
 * ExpanderViewControlViewModel.
 */
using System.Windows;
using System.Windows.Controls;

using UserControls.BaseView;
using UserControls.ExpanderViewIf;


namespace UserControls.ExpanderView
{
    /// <summary>
    /// Interaction logic for ExpanderViewControl.xaml
    /// </summary>
    public sealed partial class ExpanderViewControl : ViewControlBase
    {
        public ExpanderViewControl()
        {
            InitializeComponent();
        }


        /// <summary>
        /// Only the first added item is reported. A selection change that adds nothing, such as a
        /// deselect, leaves the current item unchanged.
        /// </summary>
        private void ListBox_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            if (e.AddedItems.Count > 0)
            if (e.AddedItems[0] is ExpanderItem item)
            {
                (DataContext as ExpanderViewControlViewModel).RelayCommand_CurrentExpanderItemChanged.Execute(item);
            }

            e.Handled = false;   // 👈 Make sure the event bubbles up
        }

        /// <summary>
        /// When the list loads, its first item becomes current even though nothing is selected yet.
        /// An empty list reports nothing.
        /// </summary>
        private void ListBox_Loaded(object sender, RoutedEventArgs e)
        {
            if (e.Source is ListBox lstBox)
            if (lstBox.Items.Count > 0)
            if (lstBox.Items[0] is ExpanderItem item)
            {
                (DataContext as ExpanderViewControlViewModel).RelayCommand_CurrentExpanderItemChanged.Execute(item);
            }

            e.Handled = false;   // 👈 Make sure the event bubbles up
        }

        /// <summary>
        /// Expanding reports the first item of this expander's list, not the selected item, so the
        /// current item resets to the top entry. Only an expander whose Content is a ListBox is
        /// handled.
        /// </summary>
        private void Expander_Expanded(object sender, RoutedEventArgs e)
        {
            if (e.Source is Expander expander)
            if (expander.Content is ListBox lstBox)
            if (lstBox.Items.Count > 0)
            if (lstBox.Items[0] is ExpanderItem item)
            {
                (DataContext as ExpanderViewControlViewModel).RelayCommand_CurrentExpanderItemChanged.Execute(item);
            }
        }

        /// <summary>
        /// Collapsing does the same as expanding, so the current item also falls back to the first
        /// entry of the collapsed expander's list.
        /// </summary>
        private void Expander_Collapsed(object sender, RoutedEventArgs e)
        {
            if (e.Source is Expander expander)
            if (expander.Content is ListBox lstBox)
            if (lstBox.Items.Count > 0)
            if (lstBox.Items[0] is ExpanderItem item)
            {
                (DataContext as ExpanderViewControlViewModel).RelayCommand_CurrentExpanderItemChanged.Execute(item);
            }
        }


        /// <summary>
        /// Content entries go to the second command, which changes the current entry of the current
        /// expander item only.
        /// </summary>
        private void ListBox_Contents_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            if (e.AddedItems.Count > 0)
            if (e.AddedItems[0] is ExpanderItemContent expanderItemContent)
            {
                (DataContext as ExpanderViewControlViewModel).RelayCommand_CurrentExpanderItemContentChanged.Execute(expanderItemContent);
            }

            e.Handled = false;   // 👈 Make sure the event bubbles up
        }

        /// <summary>
        /// Loading a content list makes its first entry current, which gives a default entry before
        /// any selection.
        /// </summary>
        private void ListBox_Contents_Loaded(object sender, RoutedEventArgs e)
        {
            if (e.Source is ListBox lstBox)
            if (lstBox.Items.Count > 0)
            if (lstBox.Items[0] is ExpanderItemContent expanderItemContent)
            {
                (DataContext as ExpanderViewControlViewModel).RelayCommand_CurrentExpanderItemContentChanged.Execute(expanderItemContent);
            }

            e.Handled = false;   // 👈 Make sure the event bubbles up
        }
    }
}
