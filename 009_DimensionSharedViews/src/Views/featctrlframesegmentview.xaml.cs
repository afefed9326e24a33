/*
 * Displays one segment of a feature control frame, keeping the segment model in a dependency
 * property and, once loaded, switching the control's visual state to match the segment's datum
 * state.
 */
using DimensionControls;
using DimensionSharedViews.Helpers;
using DimensionSharedViews.Models;
using Cannoli.v5_0.Base.ViewModels.Dynamic; using Cannoli.v5_0.Interfaces;
using System.Windows;
using System.Windows.Controls;

namespace DimensionSharedViews.Views
{
    /// <summary>
    /// Interaction logic for FeatCtrlFrameSegmentView.xaml
    /// </summary>
    public partial class FeatCtrlFrameSegmentView : UserControl
    {
        public static readonly DependencyProperty FeatCtrlFrameSegmentProperty =
            DependencyProperty.Register("FeatCtrlFrameSegment", typeof(FeatCtrlFrameSegment), typeof(FeatCtrlFrameSegmentView), new PropertyMetadata(new FeatCtrlFrameSegment()));
        public FeatCtrlFrameSegmentView()
        {
            InitializeComponent();
            // The state name is the text of DatumState, so it must match a visual state name;
            // transitions are off, and this only runs on Loaded, so a later DatumState change does
            // not switch the state here.
            this.Loaded += (inSender, inArgs) =>
            {
                VisualStateManager.GoToState(this, FeatCtrlFrameSegment.DatumState.ToString(), false);
            };
        }

        private void UpdateLayout(UIElement inElement)
        {
            if (inElement != null)
            {
                inElement.InvalidateMeasure();
                inElement.InvalidateArrange();
                inElement.UpdateLayout();
            }
        }

        #region Getters & Setters
        public FeatCtrlFrameSegment FeatCtrlFrameSegment
        {
            get => (FeatCtrlFrameSegment)GetValue(FeatCtrlFrameSegmentProperty);
            set => SetValue(FeatCtrlFrameSegmentProperty, value);
        }
        #endregion
    }
}
