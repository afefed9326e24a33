using ImageViewer;
using PanAndZoom;
using PcDmisViewModels;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Shapes;
using Point = System.Windows.Point;

namespace PcDmisViews.Views
{
    /// <summary>
    /// Interaction logic for OCRAdvancedAnalyzerPreview.xaml
    /// </summary>
    public partial class OCRAdvancedAnalyzerPreview : Window
    {
        /// <summary>
        /// Not read by any of the code shown here.
        /// </summary>
        private const double zoomFactor = 2.5D;

        /// <summary>
        /// When false, left-button drags on MainGrid draw a selection box and mark those events
        /// handled.
        /// </summary>
        public bool AllowPan { get; set; }
        public double ImgScale { get; set; }

        private Point mouseDownPos;

        private OCRAdvancedAnalyzerPreviewViewModel _viewModel;

        public OCRAdvancedAnalyzerPreview()
        {
            InitializeComponent();
        }

        /// <summary>
        /// DataContext is set before InitializeComponent so bindings resolve on first load.
        /// </summary>
        public OCRAdvancedAnalyzerPreview(OCRAdvancedAnalyzerPreviewViewModel viewModel)
        {
            DataContext = _viewModel = viewModel;
            InitializeComponent();
            Focusable = true;
            AllowPan = false;
            ImgScale = 2D;
        }

        private void Grid_MouseDown(object sender, MouseButtonEventArgs e)
        {
            if (!AllowPan)
            {
                mouseDownPos = e.GetPosition(MainGrid);
                // Capture keeps MouseMove and MouseUp coming to the grid while the drag leaves it.
                MainGrid.CaptureMouse();
                Canvas.SetLeft(SelectionBox, mouseDownPos.X);
                Canvas.SetTop(SelectionBox, mouseDownPos.Y);
                // A zero size stops the last selection's box showing at the new start point.
                SelectionBox.Width = 0;
                SelectionBox.Height = 0;
                SelectionBox.Visibility = Visibility.Visible;
                e.Handled = true;
            }
        }

        private void Grid_MouseUp(object sender, MouseButtonEventArgs e)
        {
            if (!AllowPan)
            {
                SelectComponents();
                MainGrid.ReleaseMouseCapture();
                SelectionBox.Visibility = Visibility.Collapsed;
                e.Handled = true;
            }
        }

        private void Grid_MouseMove(object sender, MouseEventArgs e)
        {
            if (!AllowPan)
            {
                if (MainGrid.IsMouseCaptured)
                {
                    Point mousePos = e.GetPosition(MainGrid);

                    // The box is normalised so width and height are never negative: dragging from
                    // X 200 back to X 150 puts Left at 150 with width 50.
                    if (mouseDownPos.X < mousePos.X)
                    {
                        Canvas.SetLeft(SelectionBox, mouseDownPos.X);
                        SelectionBox.Width = mousePos.X - mouseDownPos.X;
                    }
                    else
                    {
                        Canvas.SetLeft(SelectionBox, mousePos.X);
                        SelectionBox.Width = mouseDownPos.X - mousePos.X;
                    }
                    if (mouseDownPos.Y < mousePos.Y)
                    {
                        Canvas.SetTop(SelectionBox, mouseDownPos.Y);
                        SelectionBox.Height = mousePos.Y - mouseDownPos.Y;
                    }
                    else
                    {
                        Canvas.SetTop(SelectionBox, mousePos.Y);
                        SelectionBox.Height = mouseDownPos.Y - mousePos.Y;
                    }

                    e.Handled = true;
                }
            }
        }

        /// <summary>
        /// The result is in screen coordinates, so it can be compared with item rects despite the
        /// pan and zoom transform.
        /// </summary>
        public Rect GetBoxSelectionRect()
        {
            Rectangle rectangle = (Rectangle)FindName("SelectionBox");
            return OCRHelper.GetAbsolutePlacement(rectangle);
        }

        /// <summary>
        /// Every item is first cleared and then reselected if its screen rect touches the box, so
        /// an empty box leaves nothing selected. Throws if any child's DataContext is not an
        /// OCRComponent.
        /// </summary>
        public void SelectComponents()
        {
            Panel itemsPanel = OCRHelper.GetItemsPanel(PageItemControl);

            if (itemsPanel != null)
            {
                UIElementCollection uIElements = itemsPanel.Children;
                // Collected but not passed on; the view model gets selection only through each
                // component's IsSelected.
                List<int> selectedIndex = new List<int>();

                Rect selectedBoxRect = GetBoxSelectionRect();
                int index = 0;
                foreach (FrameworkElement element in uIElements)
                {
                    OCRComponent currComponent = (OCRComponent)element.DataContext;
                    currComponent.IsSelected = false;

                    Rect rect = OCRHelper.GetAbsolutePlacement(element);
                    if (OCRHelper.Overlap(selectedBoxRect, rect))
                    {
                        currComponent.IsSelected = true;
                        selectedIndex.Add(index);
                    }
                    index++;
                }

                OCRAdvancedAnalyzerPreviewViewModel viewModel = DataContext as OCRAdvancedAnalyzerPreviewViewModel;
#if NATIVE_HOST // left out: processing, closing and clean-up are the host's native analyzer
                viewModel.ProcessSelected();
#endif
            }
        }

        public void LoadOCRPage()
        {
            // The cast throws if the items panel is some other Panel type.
            OCRPage ocrPage = (OCRPage)OCRHelper.GetItemsPanel(PageItemControl);

            if (ocrPage != null)
            {
                // Layout is forced first so the page measures its children at their current sizes.
                ocrPage.UpdateLayout();
                ocrPage.OCRPage_Loaded();
            }
        }

        /// <summary>
        /// Closing is cancelled while the view model reports it cannot close; cleanup runs only on
        /// an allowed close.
        /// </summary>
        private void OnWindowClosing(object sender, CancelEventArgs e)
        {
            if (_viewModel != null && e != null)
            {
#if NATIVE_HOST // left out: processing, closing and clean-up are the host's native analyzer
                if (_viewModel.CanClose)
                {
                    _viewModel.cleanUp();
                }
                else
                {
                    e.Cancel = true;
                }
#endif
            }
        }

        public void reset()
        {
            panViewerForImg.Reset(true);
        }

        private void FitToPage_Click(object sender, RoutedEventArgs e)
        {
            panViewerForImg.Reset(false);
        }

        /// <summary>
        /// An index of -1 means no component is being processed, so the view stays where it is.
        /// </summary>
        public void focusOnProcessingComponent()
        {
            if (_viewModel == null)
            {
                return;
            }

            if (_viewModel.ProcessingComponentIndex == -1)
            {
                return;
            }

            focusOnChild(_viewModel.ProcessingComponentIndex);
        }

        public void focusOnChild(int childIndex)
        {
            Panel itemsPanel = OCRHelper.GetItemsPanel(PageItemControl);

            if (itemsPanel != null)
            {
                UIElementCollection elementCollection = itemsPanel.Children;
                // Out-of-range indexes, including an empty panel, are ignored.
                if (elementCollection.Count > 0 && childIndex < elementCollection.Count && childIndex >= 0)
                {
                    double factor = 1;

                    if (elementCollection[childIndex] is FrameworkElement)
                    {
                        FrameworkElement element = (FrameworkElement)elementCollection[childIndex];

                        if (element != null)
                        {
                            // An unset Width is NaN, and then the factor stays 1. Example: a 1200
                            // wide window and a 300 wide element give a factor of 4.
                            double width = element.Width;
                            double viewerWidth = Width;

                            if (!double.IsNaN(width))
                            {
                                factor = viewerWidth / width;
                            }
                        }
                    }

                    // The element's top-left corner is taken in the viewer's coordinates.
                    Point newPoint = elementCollection[childIndex].TranslatePoint(new Point(0, 0), panViewerForImg);
                    panViewerForImg.moveFromPoint(newPoint, factor);
                }
            }
        }
    }
}
