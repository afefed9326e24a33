/*
 * Window that lets the user rotate an angle held by the view model by dragging from one of four
 * corner borders around the window's centre. PreviewMouseDown tunnels before the borders'
 * MouseDown, so every press first clears isBorderDown and a press on a corner border then sets it.
 * OnMouseDown records the starting vector from the centre and the current angle and captures the
 * mouse; OnMouseMove turns the swept angle into a new value only for border presses; OnMouseUp or
 * a lost capture ends the drag. The centre is recomputed on each resize.
 */
using PcDmisShared.Commands;
using PcDmisViewModels;
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;

namespace PcDmisViews.Views
{
    /// <summary>
    /// Interaction logic for OVCWindowView.xaml
    /// </summary>
    public partial class OVCWindowView : Window
    {
        /// <summary>
        /// Half the window's actual width and height, set in OnRenderSizeChanged; the origin for
        /// all rotation vectors.
        /// </summary>
        public Point arrowCenterPoint;
        private bool isMouseRotating;
        private double mouseDownAngle;
        private Vector mouseDownVector;
        private OVCWindowViewModel vm;
        private bool isBorderDown;

        public OVCWindowView(OVCWindowViewModel viewModel)
        {
            DataContext = viewModel;
            InitializeComponent();
            vm = viewModel;
            TopleftBorder.MouseDown += new MouseButtonEventHandler(Border_MouseDown);
            TopRightBorder.MouseDown += new MouseButtonEventHandler(Border_MouseDown);
            BottomLeftBorder.MouseDown += new MouseButtonEventHandler(Border_MouseDown);
            BottomRightBorder.MouseDown += new MouseButtonEventHandler(Border_MouseDown);
            PreviewMouseDown += new MouseButtonEventHandler(OVCWindowView_PreviewMouseDown);
            // The thumb starts collapsed and is collapsed again after each border drag or when the
            // mouse leaves the grid while not rotating.
            vm.CollapseThumb();
        }

        private void OVCWindowView_PreviewMouseDown(object sender, MouseButtonEventArgs e)
        {
            isBorderDown = false;
        }

        private void Border_MouseDown(object sender, MouseButtonEventArgs e)
        {
            isBorderDown = true;
        }

        private void Slider_SizeChanged(object sender, SizeChangedEventArgs e)
        {
            // The slider's rendered width is handed to the view model's command each time its size
            // changes.
            Slider slider = sender as Slider;
            if (slider != null)
            {
                ((RelayCommand<object>)vm.SliderSizeChangedCommand).Execute(slider.ActualWidth);
            }
        }

        protected override void OnLostMouseCapture(MouseEventArgs e)
        {
            // Losing capture, for example to another window, ends the rotation so later moves do
            // not change the angle.
            isMouseRotating = false;
            base.OnLostMouseCapture(e);
        }

        /// <summary>
        /// Every press on the window enters the rotating state and captures the mouse, but moves
        /// only change the angle when the press began on a corner border.
        /// </summary>
        protected override void OnMouseDown(MouseButtonEventArgs e)
        {
            Point mousePosition = e.GetPosition(this);
            mouseDownVector = mousePosition - arrowCenterPoint;
            mouseDownAngle = vm.CurrentRotatedAngle;
            isMouseRotating = true;
            e.MouseDevice.Capture(this);

            base.OnMouseDown(e);
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            if (isMouseRotating)
            {
                if (!isBorderDown)
                {
                    base.OnMouseMove(e);
                    return;
                }

                Point mousePosition = e.GetPosition(this);
                Vector currentVector = mousePosition - arrowCenterPoint;
                // The swept angle is added to the start angle, wrapped into 0 to 360 and mapped to
                // -180 to 180; a start of 170 plus a sweep of 30 gives 200, which becomes -160.
                double currentRotatedAngle = Math.Round(angleRoundOff(Vector.AngleBetween(mouseDownVector, currentVector) + mouseDownAngle), 1);
                if (currentRotatedAngle > 180 && currentRotatedAngle <= 360)
                {
                    currentRotatedAngle = Math.Round(-(360 - currentRotatedAngle), 1);
                }
                vm.CurrentRotatedAngle = currentRotatedAngle;
                vm.IsGridLinesVisibile = true;
                // Each move that changes the angle also flags the grid lines as visible and the
                // slider as changed in the view model.
                vm.IsSliderChanged = true;
            }
            base.OnMouseMove(e);
        }

        protected override void OnMouseUp(MouseButtonEventArgs e)
        {
            if (isMouseRotating)
            {
                e.MouseDevice.Capture(null);
                isMouseRotating = false;
                // The grid lines are hidden on the element itself at release; the thumb is
                // collapsed only when the drag started on a corner border.
                GridLinesPanel.Visibility = Visibility.Collapsed;
                if (isBorderDown)
                {
                    vm.CollapseThumb();
                }
            }
            base.OnMouseUp(e);
        }

        protected override void OnRenderSizeChanged(SizeChangedInfo sizeInfo)
        {
            base.OnRenderSizeChanged(sizeInfo);
            arrowCenterPoint = new Point(ActualWidth / 2, ActualHeight / 2);
        }

        private static double angleRoundOff(double baseValue)
        {
            // C# remainder keeps the sign of the dividend, so -30 gives -30 here and 330 after
            // adding 360, while 400 gives 40.
            double value = baseValue % 360;
            if (value >= 0)
            {
                return value;
            }
            else
            {
                return value + 360;
            }
        }

        private void Grid_MouseLeave(object sender, MouseEventArgs e)
        {
            if (!isMouseRotating)
            {
                vm.CollapseThumb();
            }
        }
    }
}
