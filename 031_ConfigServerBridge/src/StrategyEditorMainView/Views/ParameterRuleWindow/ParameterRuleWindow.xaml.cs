/*
 * Window that can be dragged by pressing the left mouse button anywhere on it and is pushed back
 * onto its screen whenever it moves or resizes. CheckBounds takes the screen bounds in device
 * pixels, scales them into the window's WPF units, and clamps Top and then Left against the scaled
 * edges.
 */
namespace StrategyEditorMainView.Views.ParameterRuleWindow
{
    using Cannoli.Services;
    using Cannoli.v5_0.Base.ViewModels.Dynamic;
    using Cannoli.v5_0.Base.Views;
    using System;
    using System.Windows;
    using System.Windows.Input;

    public partial class ParameterRuleWindow : WindowViewBase
    {
        public ParameterRuleWindow() : base(false)
        {
            this.InitializeComponent();
        }

        protected override void OnMouseLeftButtonDown(MouseButtonEventArgs e)
        {
            base.OnMouseLeftButtonDown(e);
            // The base handler runs first, and DragMove follows while the pressed left button that
            // raised this event is still down.
            this.DragMove();
        }

        private void Window_SizeChanged(object sender, SizeChangedEventArgs e)
        {
            this.CheckBounds();
        }

        private void Window_LocationChanged(object sender, EventArgs e)
        {
            this.CheckBounds();
        }

        private void CheckBounds()
        {
            var bounds = MSEHelper.GetScreenBounds();
            double scaledY = 0;
            double scaledX = 0;
            MSEHelper.GetScaleValues(ref scaledX, ref scaledY);
            // Example: at 144 DPI a 2880-pixel-wide screen becomes 1920 units, the same units as
            // Left and Width.
            double screenHeight = bounds.Height * scaledY;
            double screenWidth = bounds.Width * scaledX;
            double screenTop = bounds.Y * scaledY;
            double screenLeft = bounds.X * scaledX;

            if (this.Top < screenTop)
            {
                this.Top = (screenTop);
            }
            else if (this.Top + this.Height > screenTop + screenHeight)
            {
                // Example: with screen top 0 and height 1040, a window of Height 300 at Top 900
                // moves to Top 740.
                this.Top = (screenTop + (screenHeight - this.Height));
            }

            if (this.Left + this.Width > screenLeft + screenWidth)
            {
                // The right edge is checked first, and the left edge is checked only when the
                // right edge fits.
                this.Left = (screenLeft + (screenWidth - this.Width));
            }
            else if (this.Left < screenLeft)
            {
                this.Left = screenLeft;
            }
        }
        public override Type GetIViewModelType()
        {
            return typeof(ParameterRuleWindowViewModel);
        }
    }
}
