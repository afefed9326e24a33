/*
 * Code-behind for a view that pairs an item view with a status control. Both constructors build
 * the XAML and then give the embedded item view's view model to this control's view model through
 * RelayCommand_Init, which must happen before any status is read or set. The second constructor
 * also sets the item dock panel's width, orientation, direction and alignment and the status
 * control's alignment. Left-button releases on the item are passed to the view model's clicked
 * command.
 */
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;

using UserControls.BaseIf;
using UserControls.ItemView;
using UserControls.BaseView;
using Cannoli.Icon;
using UserControls.ItemStatusViewIf;
using UserControls.DataIf;
using Cannoli.v5_0.Interfaces.Commands;

namespace UserControls.ItemStatusView
{
    public sealed partial class ItemStatusViewControl : ViewControlBase
    {
        /// <summary>
        /// Uses the layout from the XAML; only the view model link is set up here.
        /// </summary>
        public ItemStatusViewControl()
        {
            // InitializeComponent must run first, because the DataContext and itemViewControl that
            // Init uses only exist after it.
            this.InitializeComponent();
            (this.DataContext as ItemStatusViewControlViewModel).RelayCommand_Init.Execute(this.itemViewControl.DataContext as ItemViewControlViewModel);
        }
        public ItemStatusViewControl(double itemControlMinWidth, Orientation itemControlOrientation, FlowDirection itemControlFlowDirection, HorizontalAlignment itemControlHorizontalAlignment = HorizontalAlignment.Left, HorizontalAlignment statusControlHorizontalAlignment = HorizontalAlignment.Right)
        {
            this.InitializeComponent();
            (this.DataContext as ItemStatusViewControlViewModel).RelayCommand_Init.Execute(this.itemViewControl.DataContext as ItemViewControlViewModel);
            // Applied after Init, these values override whatever the XAML set on the dock panel
            // and status control.
            this.itemViewControl.dockPanel.MinWidth = itemControlMinWidth;
            this.itemViewControl.dockPanel.Orientation = itemControlOrientation;
            this.itemViewControl.dockPanel.FlowDirection = itemControlFlowDirection;
            this.itemViewControl.dockPanel.HorizontalAlignment = itemControlHorizontalAlignment;
            this.statusControl.HorizontalAlignment = statusControlHorizontalAlignment;
        }
        /// <summary>
        /// The mouse event args are passed as the command parameter, and the view model publishes
        /// them on its OUT_Clicked channel.
        /// </summary>
        private void ItemControl_MouseLeftButtonUp(object sender, MouseButtonEventArgs e)
        {
            (this.DataContext as ItemStatusViewControlViewModel).RelayCommand_Clicked.Execute(e);
            // Leaving Handled false lets the event keep bubbling to parent elements after the
            // command runs.
            e.Handled = false;
        }
    }
}
