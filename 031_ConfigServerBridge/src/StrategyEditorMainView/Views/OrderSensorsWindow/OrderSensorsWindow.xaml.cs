/*
 * Window shell that only loads its XAML and reports OrderSensorsWindowViewModel as the view model
 * type for the base class to pair with it.
 */
namespace StrategyEditorMainView.Views.OrderSensorsWindow
{
    using Cannoli.v5_0.Base.Views;
    using System;

    public partial class OrderSensorsWindow : WindowViewBase
    {
        public OrderSensorsWindow() : base(false)
        {
            this.InitializeComponent();
        }

        public override Type GetIViewModelType()
        {
            return typeof(OrderSensorsWindowViewModel);
        }
    }
}
