using Cannoli.v5_0.Base.Views;

namespace ConfigServerBridge
{
    using System;
    using System.Windows;

    /// <summary>
    /// The StrategyEditorMainView interaction logic
    /// </summary>
    public partial class StrategyEditorMainView : ViewBase
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="StrategyEditorMainView" /> class
        /// </summary>
        public StrategyEditorMainView()
        {
            this.InitializeComponent();
        }

        /// <summary>
        /// Handles button click events and places the parameter rule window next to the clicked button
        /// </summary>
        /// <param name="sender">the sender of the event</param>
        /// <param name="e">the routed event args</param>
        private void OnClick(object sender, RoutedEventArgs e)
        {
            // Without a MainViewModel data context there is nowhere to store the window position,
            // so the click does nothing.
            var vm = this.DataContext as MainViewModel;

            if (vm == null)
            {
                return;
            }

            // The three parameter rule templates all route here, and only a Button sender carries
            // a position to measure.
            if (sender is System.Windows.Controls.Button)
            {
                var button = (System.Windows.Controls.Button)sender;

                // convert from MSE DPI to physical pixels

                var position = button.PointToScreen(new System.Windows.Point(button.ActualWidth, 0));
                // Both scales start at zero and are filled by the helper; if it leaves them
                // untouched, the window is placed at 0,0.
                double scaleX = 0.0;
                double scaleY = 0.0;

                global::StrategyEditorMainView.Views.MSEHelper.GetScaleValues(ref scaleX, ref scaleY);

                // The top-right corner of the button in screen coordinates, multiplied by the
                // helper's scale, places the rule window just to the right of the button and level
                // with its top edge.
                vm.ParameterRuleWindowLeft = position.X * scaleX;
                vm.ParameterRuleWindowTop = position.Y * scaleY;
            }
        }

        /// <summary>
        /// Gets Type of the type of viemodel
        /// </summary>
        /// <returns>Type of viewmodel</returns>
        public override Type GetIViewModelType()
        {
            return typeof(MainViewModel);
        }
    }
}
