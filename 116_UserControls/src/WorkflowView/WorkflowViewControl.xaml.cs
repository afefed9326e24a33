/*
 * Code-behind for the workflow view, which hosts a plugin view whose tab control lists the
 * workflow steps. The constructor passes the plugin view model to the workflow view model's Init
 * command and moves the tab strip to the left. It also listens for selection changes to enable or
 * disable the previous and next buttons. Button handlers call view model commands and then move
 * the selected tab. The flow toggle shows or hides the tab strip and rotates its icon.
 * Enum2BooleanConverter maps an enum value to a checked state, one option per parameter.
 */
using System;
using System.Globalization;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Data;
using System.Windows.Media;
using UserControls.PluginView;
using UserControls.WorkflowViewIf;

namespace UserControls.WorkflowView
{
    /// <summary>
    ///     Interaction logic for WorkflowViewControl.xaml
    /// </summary>
    public sealed partial class WorkflowViewControl
    {
        public WorkflowViewControl()
        {
            InitializeComponent();
            (DataContext as WorkflowViewControlViewModel).RelayCommand_Init.Execute(pluginViewControl.DataContext as PluginViewControlViewModel);
            pluginViewControl.tabViewControl.tabControl.TabStripPlacement = Dock.Left;
            pluginViewControl.tabViewControl.tabControl.HorizontalContentAlignment = HorizontalAlignment.Stretch;
            pluginViewControl.tabViewControl.OnEventSelectionChanged += TabViewControl_OnEventSelectionChanged;
        }
        /// <summary>
        /// Binding the SelectedItem more than once, changes the Binding source. The problem is that both plugins are already created as they are TabItems which contains a UserControl.
        /// To avoid setting the SelectedIndex =1 after SelectedIndex = 2, you must first set SelectedItem to null (removes the SelectedItem value), then rebind SelectedItem to the status worklogItem.
        /// @see https://stackoverflow.com/questions/809080/change-default-value-for-binding-to-selecteditem-in-wpf-listview-after-listview
        /// </summary>
        public void RebindSelectedItem()
        {
            object theOldValue = pluginViewControl.tabViewControl.tabControl.SelectedItem;
            pluginViewControl.tabViewControl.tabControl.SelectedItem = null;
            pluginViewControl.tabViewControl.tabControl.SelectedItem = theOldValue;
        }
        private void TabViewControl_OnEventSelectionChanged(object sender, System.Windows.Controls.SelectionChangedEventArgs e)
        {
            // With 3 tabs, index 0 disables Prev and index 2 disables Next. Index -1, meaning
            // nothing is selected, disables Prev and leaves Next enabled.
            prev.IsEnabled = pluginViewControl.tabViewControl.tabControl.SelectedIndex > 0;
            next.IsEnabled  = pluginViewControl.tabViewControl.tabControl.SelectedIndex < pluginViewControl.tabViewControl.tabControl.Items.Count-1;
        }

        private void Prev_Click(object sender, RoutedEventArgs e)
        {
            if (pluginViewControl.tabViewControl.tabControl.SelectedIndex > 0)
            {
                (this.DataContext as WorkflowViewControlViewModel).RelayCommand_NavigateToPreviousWorkflowItem.Execute(null);
                // The notification is sent before the index changes, while CurrentWorkflowItem
                // still holds the step being left.
                pluginViewControl.tabViewControl.tabControl.SelectedIndex--;
            }

            // Leaving Handled false lets the click keep routing to outer elements.
            e.Handled = false;
        }

        private void Next_Click(object sender, RoutedEventArgs e)
        {
            if (pluginViewControl.tabViewControl.tabControl.SelectedIndex < pluginViewControl.tabViewControl.tabControl.Items.Count - 1)
            {
                (this.DataContext as WorkflowViewControlViewModel).RelayCommand_NavigateToNextWorkflowItem.Execute(null);
                pluginViewControl.tabViewControl.tabControl.SelectedIndex++;
            }

            e.Handled = false;
        }

        private void Info_Click(object sender, RoutedEventArgs e)
        {
            (this.DataContext as WorkflowViewControlViewModel).RelayCommand_CurrentWorkflowItemInfoClicked.Execute(null);

            e.Handled = false;
        }

        private void ProgressState_SelectionChanged(object sender, RoutedEventArgs e)
        {
            (this.DataContext as WorkflowViewControlViewModel).RelayCommand_CurrentWorkflowItemProgressStateChanged.Execute(null);
            e.Handled = false;
        }
        private void flowInOut_Click(object sender, RoutedEventArgs e)
        {
            var myRotateTransform = new RotateTransform();

            // A collapsed strip is shown with the icon at 0 degrees, and a visible one is
            // collapsed with the icon at 90 degrees. The tooltip text describes what the next
            // click will do.
            if (pluginViewControl.tabViewControl.tabPanel.Visibility == Visibility.Collapsed)
            {
                (this.DataContext as WorkflowViewControlViewModel).RelayCommand_SetFlowOutTip.Execute("hide workflow steps");

                myRotateTransform.Angle = 0;
                pluginViewControl.tabViewControl.tabPanel.Visibility = Visibility.Visible;
            } 
            else
            {
                (this.DataContext as WorkflowViewControlViewModel).RelayCommand_SetFlowOutTip.Execute("show workflow steps");
                
                myRotateTransform.Angle = 90;
                pluginViewControl.tabViewControl.tabPanel.Visibility = Visibility.Collapsed;
            }

            // Each click assigns a fresh transform rather than changing the previous one.
            flowOutIcon.RenderTransform = myRotateTransform;
        }
    }

    /// <summary>
    /// Convert returns true when the bound value equals the parameter. ConvertBack returns the
    /// parameter when a control becomes checked, and Binding.DoNothing when it becomes unchecked.
    /// For example, switching from option A to option B sets the source to B, and A's uncheck
    /// leaves the source alone.
    /// </summary>
    internal class Enum2BooleanConverter : IValueConverter
    {
        public object Convert(object value, Type targetType, object parameter, CultureInfo culture)
        {
            return value.Equals(parameter);
        }

        public object ConvertBack(object value, Type targetType, object parameter, CultureInfo culture)
        {
            if ((bool)value == false)
            {
                return Binding.DoNothing;
            }

            return parameter;
        }
    }
}
