/*
 * Displays a whole feature control frame whose model is held in a dependency property for the
 * view's XAML bindings.
 */
using DimensionSharedViews.Helpers;
using DimensionSharedViews.Models;
using Cannoli.v5_0.Base.ViewModels.Dynamic; using Cannoli.v5_0.Interfaces;
using PcDmisShared;

using System.Windows;
using System.Windows.Controls;

namespace DimensionSharedViews.Views
{
    /// <summary>
    /// Interaction logic for FeatCtrlFrameView.xaml
    /// </summary>
    public partial class FeatCtrlFrameView : UserControl
    {
        /// <summary>
        /// The default is null, so bindings see no frame until FeatCtrlFrame is set.
        /// </summary>
        public static readonly DependencyProperty FeatCtrlFrameProperty =
            DependencyProperty.Register("FeatCtrlFrame", typeof(FeatCtrlFrame), typeof(FeatCtrlFrameView), new PropertyMetadata(null));

        public FeatCtrlFrameView()
        {
            InitializeComponent();

            this.Loaded += FeatCtrlFrameTolerancedSegmentView_Loaded;
        }

        private void FeatCtrlFrameTolerancedSegmentView_Loaded(object sender, RoutedEventArgs e)
        {
        }

        #region Getters & Setters
        public FeatCtrlFrame FeatCtrlFrame
        {
            get => (FeatCtrlFrame)GetValue(FeatCtrlFrameProperty);
            set => SetValue(FeatCtrlFrameProperty, value);
        }
        #endregion

        /// <summary>
        /// Forces an immediate layout pass on one element: invalidating measure and arrange marks
        /// it for layout, and UpdateLayout runs the pass right away instead of waiting for the
        /// dispatcher; a null element is ignored.
        /// </summary>
        private void UpdateLayout(UIElement inElement)
        {
            if (inElement != null)
            {
                inElement.InvalidateMeasure();
                inElement.InvalidateArrange();
                inElement.UpdateLayout();
            }
        }
    }
}
